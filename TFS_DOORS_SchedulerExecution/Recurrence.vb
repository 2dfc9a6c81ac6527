''' <summary>
''' Recurrence codes as the scheduler tab stores them in the scheduler info file.
''' </summary>
Public NotInheritable Class Recurrence

    ''' <summary>
    ''' RecurringMode: 0 none, 1 daily, 2 weekly.
    ''' </summary>
    Public Enum RecurrenceType
        None = 0
        DAILY = 1
        WEEKLY = 2
    End Enum

    ''' <summary>
    ''' DailyRecurrenceMode: 1 every n days, 2 every weekday.
    ''' </summary>
    Public Enum DailyMode
        None = 0
        EVERY = 1
        EVERYWEEKDAY = 2
    End Enum

End Class

''' <summary>
''' End codes shared by the recurring tasks.
''' </summary>
Public NotInheritable Class RecurrenceBase

    ''' <summary>
    ''' EndMode: 0 no end, 1 after a number of occurences, 2 on a date.
    ''' </summary>
    Public Enum EndMode
        NOENDEVER = 0
        NUMBEROFOCCURENCE = 1
        UNTILEDATE = 2
    End Enum

End Class

''' <summary>
''' The daily modes of <see cref="Recurrence.DailyMode"/> under the name DailyRecurrence uses.
''' </summary>
Public Enum EveryDayMode
    EVERY = Recurrence.DailyMode.EVERY
    EVERYWEEKDAY = Recurrence.DailyMode.EVERYWEEKDAY
End Enum

''' <summary>
''' The count-limited end of <see cref="RecurrenceBase.EndMode"/> under the name Execution uses.
''' </summary>
Public Enum RunEndMode
    occurences = RecurrenceBase.EndMode.NUMBEROFOCCURENCE
End Enum

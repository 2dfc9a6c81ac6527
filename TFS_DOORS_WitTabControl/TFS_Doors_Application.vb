''' <summary>
''' Identifies the host component, so shared code can adjust its behaviour.
''' </summary>
Public Enum TFS_Doors_Application
    ''' <summary> A Addin Enum. </summary>
    Addin = 0

    ''' <summary> A SchedulerService Enum. </summary>
    SchedulerService = 1

    ''' <summary> A Migration Enum. </summary>
    Migration = 2
End Enum

#Region "Global Declarations"
''' <summary>
''' This delegate starts creating batch tasks from the specified DOORS Module, this is thread safe
''' </summary>
Public Delegate Sub BatchTaskHandler()
#End Region

''' <summary>
''' The numbers are set explicitly, so reordering the members does not change them.
''' TFS_DOORS, Scheduler and SchedulerExecution are the scheduler's other names for SchedulerService;
''' placed so, ToString of the value 1 stays "SchedulerService".
''' </summary>
Public Enum TFS_Doors_Application
    Addin = 0
    TFS_DOORS = 1
    SchedulerService = 1
    Migration = 2
    Scheduler = 1
    SchedulerExecution = 1
End Enum

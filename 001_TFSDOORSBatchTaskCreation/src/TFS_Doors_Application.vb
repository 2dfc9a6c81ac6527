#Region "Global Declarations"
''' <summary>
''' This delegate starts creating batch tasks from the specified DOORS Module, this is thread safe
''' </summary>
Public Delegate Sub BatchTaskHandler()
#End Region

''' <summary>
''' The numbers are set explicitly, so reordering the members does not change them.
''' </summary>
Public Enum TFS_Doors_Application
    Addin = 0
    SchedulerService = 1
    Migration = 2
End Enum

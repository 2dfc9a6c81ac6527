Imports Extensibility
Imports TFS_DOORS_addin

''' <summary>
''' Visual Studio loading the DOORS TFS add-in: it creates the add-in's class (ProgID
''' TFS_DOORS_addin.Connect), connects it for user interface setup, and the user picks the add-in's
''' Tools menu command; while its window is open Visual Studio runs the message loop, and when the
''' window is closed Visual Studio shuts down and unloads the add-in.
''' Usage: VisualStudio.exe [work item id ...] (the work items selected in the query results;
''' default 1)
''' </summary>
Public Module Program

    Public Const CommandName As String = VisualStudio.ProgID + ".TFS_DOORS_addin"

    Public Sub Main(ByVal args() As String)
        Dim custom As Array = New Object() {}
        Application.EnableVisualStyles()
        Dim host As New VisualStudio(If(args.Length > 0, Array.ConvertAll(args, AddressOf Integer.Parse), New Integer() {1}))
        Dim addin As New Connect()
        addin.OnConnection(host.DTE, ext_ConnectMode.ext_cm_UISetup, host.AddIn, custom)
        host.ExecuteCommand(addin, CommandName)
        Dim window As Form = Application.OpenForms("DOORSTFS_MenuForm")
        If window IsNot Nothing Then
            ' The DOORS client's module window beside it, to drag work items onto, when DOORS is there.
            If System.IO.File.Exists(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE")) Then
                Dim doorsWindow As New DoorsTypeLibrary.DoorsModuleWindow With {.StartPosition = FormStartPosition.Manual, .Location = New Point(window.Right + 40, window.Top)}
                doorsWindow.Show()
            End If
            Application.Run(New ApplicationContext(window))
        End If
        addin.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
    End Sub

End Module

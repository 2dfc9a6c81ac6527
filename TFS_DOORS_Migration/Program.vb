''' <summary>
''' Start of the migration wizard.
''' </summary>
Module Program

    ''' <summary>
    ''' Runs the wizard until it is closed.
    ''' </summary>
    <STAThread()>
    Sub Main()
        Application.Run(New MigrationWizard())
    End Sub

End Module

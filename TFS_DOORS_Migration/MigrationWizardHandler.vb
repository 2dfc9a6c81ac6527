''' <summary>
''' Defines a callback type for any method that takes no arguments and returns nothing.
''' </summary>
Public Delegate Sub MigrationWizardHandler()

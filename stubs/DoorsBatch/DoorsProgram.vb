' Stand-in for the DOORS client program (doors.exe) started in batch mode:
'   doors.exe -u "user" -P "password" -d "port@host" -batch "file.dxl" -W -l "logfile"
' It logs in to the DOORS database XML file named by the environment variable
' DOORS_STANDIN_DATABASE. On bad input it writes a DOORS error line into the -l log and exits;
' after a good login it stays up until it is killed.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml

Namespace DoorsBatch

    ''' <summary>
    ''' The batch-mode DOORS program.
    ''' </summary>
    Public Module DoorsProgram

        Private ReadOnly ValueOptions As String() = {"-u", "-P", "-d", "-batch", "-l"}

#Region "Public Methods"

        ''' <summary>
        ''' Checks the database location, the server and the user, then runs until killed.
        ''' </summary>
        ''' <param name="arguments">The command line options.</param>
        ''' <returns>1 when the login failed (the program ends only then).</returns>
        Public Function Main(ByVal arguments As String()) As Integer
            Dim options As New Dictionary(Of String, String)
            Dim errorMessage As String

            ' -u, -P, -d, -batch and -l take a value; other options such as -W are flags.
            For index As Integer = 0 To arguments.Length - 1
                If Array.IndexOf(ValueOptions, arguments(index)) >= 0 AndAlso index + 1 < arguments.Length Then
                    options(arguments(index)) = arguments(index + 1)
                    index += 1
                Else
                    options(arguments(index)) = String.Empty
                End If
            Next

            errorMessage = Login(GetOption(options, "-d"), GetOption(options, "-u"), GetOption(options, "-P"))
            If errorMessage.Length > 0 Then
                WriteLog(GetOption(options, "-l"), errorMessage)
                Return 1
            End If
            Thread.Sleep(Timeout.Infinite)
            Return 0
        End Function

#End Region

#Region "Private Methods"

        ''' <summary>
        ''' Logs in to the database at port@host.
        ''' </summary>
        ''' <returns>The DOORS error line, or "" when the login succeeded.</returns>
        Private Function Login(ByVal databaseLocation As String, ByVal userName As String, ByVal password As String) As String
            Dim parts As String() = databaseLocation.Split("@"c)
            Dim port As Integer
            Dim databasePath As String = Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE")
            Dim database As New XmlDocument()
            Dim server As String()

            If parts.Length <> 2 OrElse Not Integer.TryParse(parts(0), port) OrElse port < 1 OrElse port > 65535 Then
                Return "-E- DOORS: Illegal port number in " + databaseLocation
            End If
            If Not Regex.IsMatch(parts(1), "^[A-Za-z0-9]([A-Za-z0-9.-]*[A-Za-z0-9])?$") Then
                Return "-E- DOORS: Illegal hostname in " + databaseLocation
            End If
            If String.IsNullOrEmpty(databasePath) OrElse Not File.Exists(databasePath) Then
                Return "-E- DOORS: Cannot connect to server " + databaseLocation
            End If
            database.XmlResolver = Nothing
            database.Load(databasePath)
            server = database.DocumentElement.GetAttribute("Server").Split("@"c)
            If server.Length <> 2 OrElse server(0) <> port.ToString() OrElse Not SameHost(server(1), parts(1)) Then
                Return "-E- DOORS: Cannot connect to server " + databaseLocation
            End If
            For Each user As XmlElement In database.SelectNodes("/DoorsDatabase/Users/User")
                If user.GetAttribute("Name") = userName AndAlso user.GetAttribute("Password") = password Then
                    Return String.Empty
                End If
            Next
            Return "-E- DOORS: Invalid username or password"
        End Function

        ''' <summary>
        ''' True when both names are the same host; localhost and 127.0.0.1 are one host.
        ''' </summary>
        Private Function SameHost(ByVal firstHost As String, ByVal secondHost As String) As Boolean
            If firstHost = "127.0.0.1" Then firstHost = "localhost"
            If secondHost = "127.0.0.1" Then secondHost = "localhost"
            Return String.Equals(firstHost, secondHost, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' The value of a command line option, or "".
        ''' </summary>
        Private Function GetOption(ByVal options As Dictionary(Of String, String), ByVal name As String) As String
            If options.ContainsKey(name) Then
                Return options(name)
            End If
            Return String.Empty
        End Function

        ''' <summary>
        ''' Appends a line to the -l log file, or to the error output when there is none.
        ''' </summary>
        Private Sub WriteLog(ByVal logFile As String, ByVal message As String)
            If logFile.Length = 0 Then
                Console.Error.WriteLine(message)
            Else
                File.AppendAllText(logFile, message + Environment.NewLine)
            End If
        End Sub

#End Region

    End Module

End Namespace

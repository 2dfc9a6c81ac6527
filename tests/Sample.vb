Imports System.IO

''' <summary>
''' The sample installation the tests run on: tests/run.sh installs it once (stubs/install-sample.sh) and
''' points the environment and the registry at it; Reset puts fresh copies of the sample TFS collection and
''' DOORS database in place before each test.
''' </summary>
Public Module Sample

    Public ReadOnly Property WorkDir As String
        Get
            Return Environment.GetEnvironmentVariable("SAMPLE_WORKDIR")
        End Get
    End Property

    Public Sub Reset()
        Dim source As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "sample")
        File.Copy(Path.Combine(source, "DefaultCollection.xml"), Path.Combine(WorkDir, "tfs", "DefaultCollection.xml"), True)
        File.Copy(Path.Combine(source, "doors-database.xml"), Path.Combine(WorkDir, "doors", "database.xml"), True)
    End Sub

    ''' <summary>
    ''' Answers every message box while the returned timer runs: a WinForms timer finds the open dialog
    ''' and presses the first of the given buttons that it has. The texts of the boxes are collected in
    ''' <paramref name="texts"/>.
    ''' </summary>
    Public Function AnswerMessageBoxes(ByVal texts As List(Of String), ByVal ParamArray buttonTexts() As String) As Windows.Forms.Timer
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not form.Modal Then Continue For
                    Dim field = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    Dim button As Button = buttonTexts.Select(Function(t) FindButton(form, t)).FirstOrDefault(Function(b) b IsNot Nothing)
                    If button Is Nothing Then Continue For
                    texts.Add(If(field Is Nothing, form.Text, CStr(field.GetValue(form))))
                    button.PerformClick()
                Next
            End Sub
        timer.Start()
        Return timer
    End Function

    Private Function FindButton(ByVal parent As Control, ByVal text As String) As Button
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = text Then Return CType(child, Button)
            Dim found As Button = FindButton(child, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

End Module

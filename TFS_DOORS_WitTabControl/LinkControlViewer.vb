' Fills the form's label, button and title text from the WITTabControlUI resources when the form
' loads, after making the UI culture match the thread's culture. It then moves the close button
' left if it would reach past the attribute value control's right edge. Clicking close hides the
' form instead of closing it.
Imports System.Resources
Imports System.Threading
Public Class LinkControlViewer

    ''' <summary>
    ''' this event is used to close LinCOntrolViewer form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Close_Click(sender As Object, e As EventArgs) Handles CloseLinkControlViewwer.Click, CloseLinkControlViewwer.Click
        ' Hiding keeps the form instance undisposed, so it can be shown again.
        Me.Hide()
    End Sub

    Private _witTabControlUIResourceManager As ResourceManager

    ''' <summary>
    ''' this event is used to load initial parameters when LinCOntrolViewer form is loaded
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LinkControlViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim close_button_x_location As Integer = 0
        Dim attributeValue_x_location As Integer = 0
        ' Resource lookups below use CurrentUICulture, so this makes the strings follow the
        ' regional culture.
        If (Not Thread.CurrentThread.CurrentUICulture.Equals(Thread.CurrentThread.CurrentCulture)) Then
            Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture
        End If

        _witTabControlUIResourceManager = New ResourceManager("TFS_DOORS_WitTabControl.WITTabControlUI", System.Reflection.Assembly.GetExecutingAssembly())

        LinkControlViewerName.Text = _witTabControlUIResourceManager.GetString("NAME")
        Value.Text = _witTabControlUIResourceManager.GetString("VALUE")
        CloseLinkControlViewwer.Text = _witTabControlUIResourceManager.GetString("CLOSE")
        Me.Text = _witTabControlUIResourceManager.GetString("ATTRIBUTEVIEWER")

        ' Both values are right edges: value Left 10, Width 200 gives 210.
        attributeValue_x_location = AttributeValue.Left + AttributeValue.Width
        close_button_x_location = CloseLinkControlViewwer.Left + CloseLinkControlViewwer.Width

        If (attributeValue_x_location < close_button_x_location) Then
            ' Button Left 150, Width 80 gives 230, so it shifts left by 20 to 130, ending at 210.
            close_button_x_location = CloseLinkControlViewwer.Left - (close_button_x_location - attributeValue_x_location)
            CloseLinkControlViewwer.Left = close_button_x_location
        End If

    End Sub
End Class

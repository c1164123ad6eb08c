' Stand-in for the ActiveX web browser control, which needs COM and cannot be had here: a plain
' Control with the members Latenite uses. Navigate shows the text of the local page it is sent to
' in a read-only box filling the control.
Public Class AxWebBrowser
    Inherits Control
    Implements ISupportInitialize

    Private pageText As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}

    Public Property ContainingControl As ContainerControl
    Public Property OcxState As AxHost.State

    Public Sub New()
        Controls.Add(pageText)
    End Sub

    Public Sub Navigate(ByVal url As String)
        pageText.Text = File.ReadAllText(url)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

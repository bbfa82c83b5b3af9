''' <summary>
''' Shows the help page at sPath.
''' </summary>
Friend Class frmHelp
    Inherits System.Windows.Forms.Form

    Private msPath As String

    Public Sub New(ByVal sPath As String)
        MyBase.New()
        Me.InitializeComponent()
        msPath = sPath
    End Sub

    Private Sub frmHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Utils.AppTitle & " - Help"
        ' Navigation waits for Load, after InitializeComponent has created the browser, so the
        ' page loads only when the form is shown.
        Me.AxWebBrowser1.Navigate2(msPath)
    End Sub

End Class

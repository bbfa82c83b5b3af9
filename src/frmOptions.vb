' A dialog that edits the stored user name and password for the scan store service and can test
' them against the server. On load it fills both text boxes from a property bag built from the
' session context. OK writes the values back only when they differ from the stored ones, then
' closes the form. Test connection pings the server when either field is empty, and otherwise
' tries to authenticate, reporting the result in a message box. A shared busy flag makes OK,
' Cancel and a second test do nothing while a test runs, and the property bag is disposed when the
' form closes.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports Eltelix.PIA.RE7.BBInterfaces

Friend Class frmOptions
  Inherits System.Windows.Forms.Form

#Region "Private Members"
  ''' <summary>
  ''' Set only by doOKClick, so Cancel or closing the window any other way leaves it False and
  ''' Canceled reports True.
  ''' </summary>
  Private mbOK As Boolean

  Private moSC As IBBSessionContext
  ''' <summary>
  ''' Created only by the session constructor, and read by Load and OK, so the form must be built
  ''' with that constructor.
  ''' </summary>
  Private moProps As CScanStorePropertyBag

#End Region

#Region " Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

#End Region

#Region "Constructor/Destructor"
  Public Sub New(ByVal oSC As IBBSessionContext)
    ' Runs InitializeComponent first, so the text boxes and labels exist before the property bag
    ' is created.
    Me.New()
    moSC = oSC
    moProps = New CScanStorePropertyBag(moSC)
  End Sub
#End Region

#Region "Form Resources"
  Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.Text = Utils.AppTitle & " - Options"
    txtUser.Text = moProps.UserName()
    txtPwd.Text = moProps.Password()
  End Sub

  ''' <summary>
  ''' Runs when the pointer moves over the form outside the labels, clearing both hover borders.
  ''' </summary>
  Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
    lblOK.BorderStyle = BorderStyle.None
    lblCancel.BorderStyle = BorderStyle.None
  End Sub

#End Region

#Region "LinkLabel Management"
  Private Sub lblOK_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOK.MouseEnter
    lblOK.BorderStyle = BorderStyle.FixedSingle
    lblCancel.BorderStyle = BorderStyle.None
  End Sub

  Private Sub lblOK_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOK.MouseLeave
    ' Mono re-creates the label's window for a new border, which raises MouseLeave while the
    ' pointer is still on it; without this, the border toggles forever and clicks are lost.
    If lblOK.ClientRectangle.Contains(lblOK.PointToClient(MousePosition)) Then Return
    lblOK.BorderStyle = BorderStyle.None
  End Sub

  Private Sub lblCancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCancel.MouseEnter
    lblOK.BorderStyle = BorderStyle.None
    lblCancel.BorderStyle = BorderStyle.FixedSingle
  End Sub

  Private Sub lblCancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCancel.MouseLeave
    ' Mono re-creates the label's window for a new border, which raises MouseLeave while the
    ' pointer is still on it; without this, the border toggles forever and clicks are lost.
    If lblCancel.ClientRectangle.Contains(lblCancel.PointToClient(MousePosition)) Then Return
    lblCancel.BorderStyle = BorderStyle.None
  End Sub

  ''' <summary>
  ''' True only while doTestConnection runs, and checked by OK, Cancel and the test itself.
  ''' </summary>
  Private mbBusy As Boolean

  Private Sub lblOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOK.Click
    doOKClick()
  End Sub
  Private Sub lblCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCancel.Click
    If mbBusy = False Then
      Me.Close()
    End If
  End Sub

#End Region

#Region "Dispose"
  Private Sub frmOptions_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
    If moProps IsNot Nothing Then
      moProps.Dispose()
      moProps = Nothing
    End If
  End Sub

#End Region

#Region "Test Connection"
  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
    doTestConnection()
  End Sub

  Private Sub doTestConnection()

    If mbBusy Then Return

    Dim oStore As CScanStore = New CScanStore(moSC)
    Dim sMsg As String = ""
    Dim sError As String = ""
    Dim bOK As Boolean = False

    Try
      mbBusy = True
      Me.Cursor = Cursors.WaitCursor

      ' With either field empty, a successful ping still counts as success, and its message asks
      ' for credentials.
      If Len(txtUser.Text) = 0 OrElse Len(txtPwd.Text) = 0 Then

        'Do a ping to make sure that we have a connection to the server
        If oStore.Ping = True Then
          sMsg = "The " & Utils.AppTitle & " server is online and accepting requests." & vbCrLf & vbCrLf & _
                 "You must provide a user name and password to use this service."
          bOK = True
        Else
          sError = "Please check your Internet connection."
        End If ' Do a ping
        ' Skips the authentication step, while Finally still restores the cursor and clears the
        ' busy flag.
        Exit Try
      End If
      ' A False result sets no error text, so the failure message ends with an empty detail line.
      If oStore.CanAuthenticate(txtUser.Text, txtPwd.Text) = True Then
        sMsg = "Connection to the " & Utils.AppTitle & " server was successful."
        bOK = True
      End If ' Login

    Catch ex As Exception
      ' The exception text becomes the detail line under the failure heading.
      sError = ex.Message
    Finally
      Me.Cursor = Cursors.Default
      mbBusy = False
      oStore = Nothing
    End Try

    If bOK Then
      MsgBox(sMsg, MsgBoxStyle.Information, Utils.AppTitle)
    Else
      sMsg = "Unable to connect to the " & Utils.AppTitle & " server." & vbCrLf & vbCrLf & sError
      MsgBox(sMsg, MsgBoxStyle.Exclamation, Utils.AppTitle)
    End If


  End Sub

#End Region

#Region "Check User/Password"
  Private Sub lblOK_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblOK.LinkClicked
    doOKClick()
  End Sub

  Private Sub doOKClick()
    Dim bSave As Boolean
    If mbBusy Then Return
    ' For example, if only the password was edited, the comparison is True and both fields are
    ' saved together.
    bSave = (txtUser.Text <> moProps.UserName) OrElse _
             (txtPwd.Text <> moProps.Password)
    If bSave = True Then
      moProps.UserName = txtUser.Text
      moProps.Password = txtPwd.Text
      moProps.savePropertyBag()
    End If

    mbOK = True
    Me.Close()

  End Sub


#End Region

#Region "Public Interface"
  Public ReadOnly Property Canceled() As Boolean
    Get
      ' Inverts the OK flag, so any close without OK reads as canceled.
      Return Not mbOK
    End Get
  End Property
#End Region

End Class

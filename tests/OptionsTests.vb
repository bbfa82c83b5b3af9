''' <summary>
''' Drives the plugin's options dialog through WhileOpen: each step fills or clicks named controls
''' on the top visible form and returns True once its part is done, and each test checks how many
''' steps ran. The Service collection shares the fixture that starts the scan service with an
''' ann/secret account, so the logins typed here succeed or fail against it.
''' </summary>
<Collection("Service")>
Public Class OptionsTests
    Private ReadOnly moPlugin As New ScanStoreWSE.CPlugin

    Private Function ShowOptions(ByVal ParamArray oSteps() As Func(Of Form, Boolean)) As Integer
        Return WhileOpen(Sub() moPlugin.ShowOptions(New SessionContext), oSteps)
    End Function

    <Fact>
    Public Sub OkSavesAChangedLogin()
        Dim sShown As String = Nothing
        ' The dialog must load the saved user into txtUser, which sShown captures before the step
        ' overwrites it.
        SaveLogin("ann", "secret")
        Assert.Equal(1, ShowOptions(
            Function(f)
                sShown = Find(Of TextBox)(f, "txtUser").Text
                Find(Of TextBox)(f, "txtUser").Text = "bob"
                Find(Of TextBox)(f, "txtPwd").Text = "pw2"
                Click(Find(Of LinkLabel)(f, "lblOK"))
                Return True
            End Function))
        Assert.Equal("ann", sShown)
        Assert.Equal("bob", GetSetting("ScanStore", "Login", "UserName"))
        Assert.Equal("pw2", GetSetting("ScanStore", "Login", "Password"))
    End Sub

    ''' <summary>Empty fields only ping the server; filled ones try the login.</summary>
    <Fact>
    Public Sub TestConnectionPingsOrTriesTheLogin()
        Dim TestWith = Function(sUser As String, sPassword As String) _
            Function(f As Form) As Boolean
                Find(Of TextBox)(f, "txtUser").Text = sUser
                Find(Of TextBox)(f, "txtPwd").Text = sPassword
                ' Posted rather than clicked, so the step returns and clears bBusy; the message
                ' box the click opens then runs its own loop, in which the timer hands it to the
                ' following AnyMessage step.
                f.BeginInvoke(New Action(Sub() ClickLink(Find(Of LinkLabel)(f, "LinkLabel1"))))
                Return True
            End Function
        ' Seven steps: three fill-and-test pairs with their message boxes, then Cancel; Messages
        ' keeps the box texts in that order.
        Assert.Equal(7, ShowOptions(TestWith("", ""), AnyMessage(),
                                    TestWith("ann", "wrong"), AnyMessage(),
                                    TestWith("ann", "secret"), AnyMessage(),
                                    Function(f)
                                        Click(Find(Of LinkLabel)(f, "lblCancel"))
                                        Return True
                                    End Function))
        Assert.Contains("server is online and accepting requests", Messages(0))
        Assert.StartsWith("Unable to connect to the ScanStore server.", Messages(1))
        Assert.Equal("Connection to the ScanStore server was successful.", Messages(2))
    End Sub
End Class

Imports Eltelix.PIA.RE7.BBInterfaces

''' <summary>
''' The archive login of this user, kept between runs in the user's settings.
''' </summary>
Friend Class CScanStorePropertyBag
    Implements IDisposable

    Private Const SECTION As String = "Login"

    Private moSC As IBBSessionContext

    Public Property UserName As String
    Public Property Password As String

    Public Sub New(ByVal oSC As IBBSessionContext)
        moSC = oSC
        ' GetSetting reads per-user values that the Visual Basic settings functions keep under the
        ' AppTitle application and the Login section; a value that was never saved comes back as
        ' the empty string.
        UserName = GetSetting(Utils.AppTitle, SECTION, "UserName", "")
        Password = GetSetting(Utils.AppTitle, SECTION, "Password", "")
    End Sub

    ''' <summary>
    ''' The constructor only reads, so a changed UserName or Password is kept for later runs only
    ''' once this is called.
    ''' </summary>
    Public Sub savePropertyBag()
        SaveSetting(Utils.AppTitle, SECTION, "UserName", UserName)
        SaveSetting(Utils.AppTitle, SECTION, "Password", Password)
    End Sub

    ''' <summary>
    ''' Only the session reference is dropped; the saved login stays in the settings.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        moSC = Nothing
    End Sub

End Class

Imports System.IO
Imports System.Windows.Forms

Friend Module Utils

    Public Const AppTitle As String = "ScanStore"

    ''' <summary>
    ''' Writes the embedded resource sName into the application base directory, where the pages
    ''' that name it load it from.
    ''' </summary>
    Public Sub extractBinaryResource(ByVal oForm As Form, ByVal sName As String)
        Using oIn As Stream = oForm.GetType().Assembly.GetManifestResourceStream(sName), _
              oOut As Stream = File.Create(resourcePath(sName))
            oIn.CopyTo(oOut)
        End Using
    End Sub

    ''' <summary>
    ''' As extractBinaryResource, for a page; returns the path of the written file.
    ''' </summary>
    Public Function extractTextResource(ByVal oForm As Form, ByVal sName As String) As String
        extractBinaryResource(oForm, sName)
        Return resourcePath(sName)
    End Function

    Private Function resourcePath(ByVal sName As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sName)
    End Function

End Module

' Stand-in for the host program's interop types (the constituent-records host that loads the plug-in).
' Only the members that the plug-in calls; the host itself is not rebuilt.

Namespace Eltelix.PIA.RE7.ConstitData

    Public Enum ERECORDSFields
        Record_Name
        Constituent_ID
    End Enum

    ''' <summary>A constituent record: its field values, and whether the user may save it.</summary>
    Public Class CRecord
        Private ReadOnly mFields As New Dictionary(Of ERECORDSFields, String)

        Public Property Fields(ByVal lField As ERECORDSFields) As String
            Get
                Dim sValue As String = ""
                mFields.TryGetValue(lField, sValue)
                Return sValue
            End Get
            Set(ByVal value As String)
                mFields(lField) = value
            End Set
        End Property

        Public Property CanBeSaved As Boolean
    End Class

End Namespace

Namespace Eltelix.PIA.RE7.BBInterfaces

    ''' <summary>The host's session; the host hands it to the plug-in.</summary>
    Public Interface IBBSessionContext
    End Interface

End Namespace

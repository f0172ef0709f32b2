''' <summary>
''' A list of values kept in one string, the form the 4.0.0 upgrade moved stored data to: the
''' values are joined by ChrW(1). A value that itself holds serialized data is kept one level down,
''' its ChrW(1) and ChrW(2) stored as ChrW(2) and ChrW(3), so three levels nest (user fields, the
''' attachments of one field, one attachment). Any stored text reads back to the same text; an
''' empty text holds no values.
''' </summary>
Public Class SerializedData

    Private ReadOnly mstrValues As String()

    Public Sub New(ByVal ParamArray rstrValues As String())
        mstrValues = rstrValues
    End Sub

    Public Sub New(ByVal rstrText As String)
        If rstrText = "" Then
            mstrValues = New String() {}
        Else
            mstrValues = rstrText.Split(ChrW(1)).Select(Function(v) v.Replace(ChrW(2), ChrW(1)).Replace(ChrW(3), ChrW(2))).ToArray
        End If
    End Sub

    Public ReadOnly Property Values As String()
        Get
            Return mstrValues
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Join(ChrW(1), mstrValues.Select(Function(v) v.Replace(ChrW(2), ChrW(3)).Replace(ChrW(1), ChrW(2))))
    End Function

End Class

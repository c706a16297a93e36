''' <summary>
''' Holds an ID, hit count and name, where the name is fetched by ID through _clsdbRep on first read
''' and then cached.
''' </summary>
Friend Class Med
    Public ID As Int32
    Private mvarName As String
    Public HitCount As Integer
    Friend _clsdbRep As clsDBRep

    Public Property Name() As String
        Get
            If Not mvarName Is Nothing Then
                Return mvarName
            ElseIf ID <> 0 Then
                ' Requires _clsdbRep to be set at this point, while ID 0 skips the lookup and
                ' returns "".
                mvarName = _clsdbRep.GetMedikamentName(ID)
                Return mvarName
            Else
                Return ""
            End If
        End Get

        Set(ByVal vData As String)
            mvarName = vData
        End Set
    End Property

End Class

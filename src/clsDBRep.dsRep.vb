' Looks up the meanings of technical terms held in the inherited typed DataSet, and hands out row
' IDs for the SQLite tables behind it. FindBedeutung runs a chain of ever looser filters over the
' Fachbegriffe table. It then gathers the child Bedeutungen text of the found rows and wraps it
' into short lines. Each getMax function serves its per-table counter field when that field is
' zero or more, advancing it by one. Otherwise it asks the database for MAX(ID) over ConMed,
' opening the connection only when needed and closing only what it opened.
Option Strict On
Option Explicit On

Imports System.Data.SQLite

Partial Public Class clsDBRep

    Inherits dsRep

#Region " properties  "

    Friend ReadOnly Property FileName() As String
        Get
            Return mFileName
        End Get
    End Property
    Friend ReadOnly Property FavoritesIsMissing() As Boolean
        Get
            Return _FavoritesIsMissing
        End Get
    End Property

#End Region

#Region " special - Functions  "

    ''' <summary>
    ''' T is both input and output. On a hit it is replaced by the wrapped meanings text. On no hit
    ''' it keeps the trimmed input, or only the first word if the first-word step ran. Each filter
    ''' runs only while the earlier ones found nothing, so the first step that finds rows decides
    ''' which rows are used.
    ''' </summary>
    Friend Sub FindBedeutung(ByRef T As String)
        T = T.Trim
        Dim mString As String = T
        Dim rowsDBeutung() As DataRow
        Dim single_Words() As String = mString.Split(" "c)
        ' Step one is an exact match. MakeFitForQueryP's result stands as a whole literal here,
        ' while MakeFitForQuery's result is placed inside the quotes of a LIKE pattern.
        rowsDBeutung = Fachbegriffe.Select("text = " & MakeFitForQueryP(T, True))
        Dim Like1 As Boolean
        If rowsDBeutung.Length = 0 Then
            ' Step two finds any stored term that contains T, using the DataTable '*' wildcard.
            rowsDBeutung = Fachbegriffe.Select("text LIKE '*" & MakeFitForQuery(T, True) & "*'")
            ' Step three applies only to input with more than one space-separated word. It narrows
            ' T to the first word for this step and every later one.
            If rowsDBeutung.Length = 0 AndAlso single_Words.Length > 1 Then
                T = single_Words(0).Trim
                rowsDBeutung = Fachbegriffe.Select("text = " & MakeFitForQueryP(T, True))
            End If

            If rowsDBeutung.Length = 0 Then
                ' Step four repeats the containment search with the current T, which is the first
                ' word if step three ran.
                rowsDBeutung = Fachbegriffe.Select("text LIKE '*" & MakeFitForQuery(T, True) & "*' ")
                If rowsDBeutung.Length = 0 Then
                    ' Step five reverses the direction: the pattern is built from the column, so
                    ' it finds stored terms that occur inside T. Like1 records this so the later
                    ' whole-word test is reversed too. Like1 stays set if the truncation step
                    ' below is what finds the row.
                    rowsDBeutung = Fachbegriffe.Select("(" & MakeFitForQueryP(T, True) & " LIKE '*' + text + '*')")
                    Like1 = True
                    If rowsDBeutung.Length = 0 Then
                        If T.Length > 5 Then
                            ' Step six applies only when T is longer than five characters. It
                            ' tries exact matches with one, two and then three trailing characters
                            ' removed; for "Fiebers" it tries "Fieber", "Fiebe" and "Fieb". T
                            ' itself is not shortened.
                            For i As Integer = T.Length To T.Length - 2 Step -1
                                Dim para As String = T.Substring(0, i - 1)
                                rowsDBeutung = Fachbegriffe.Select("text = " & MakeFitForQueryP(para, True))
                                If rowsDBeutung.Length > 0 Then Exit For

                            Next
                        End If
                    End If
                End If
            End If
        End If
        If rowsDBeutung.Length > 0 Then
            Dim SB As New System.Text.StringBuilder
            Dim Bedeutung As String
            Dim i As Integer
            Dim ltext As Integer
            Dim auto_break As Boolean
            Dim lp As Integer
            Dim regText As System.Text.RegularExpressions.Regex
            ' The loop runs at most twice. The first pass keeps only rows that pass the whole-word
            ' test. If that yields no text, auto_break is set and the second pass takes every
            ' found row.
            Do
                ltext = 0
                For Each rowBD As DataRow In rowsDBeutung
                    Dim myBed As dsRep.FachbegriffeRow
                    myBed = CType(rowBD, dsRep.FachbegriffeRow)
                    For Each bdRow As dsRep.BedeutungenRow In myBed.GetBedeutungenRows
                        ' ltext sums the meaning lengths of all found rows and is reset at the
                        ' start of each pass. It only sets the wrap width below.
                        ltext += bdRow.Text.Length
                    Next
                    ' Without Like1, T must appear as a whole word in the stored term. With Like1,
                    ' the stored term must appear as a whole word in T. T and the term are
                    ' inserted into the pattern as literal text.
                    If Not Like1 Then
                        regText = New System.Text.RegularExpressions.Regex(".*" + "\b" + System.Text.RegularExpressions.Regex.Escape(T.Trim) + "\b" + ".*", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    Else
                        regText = New System.Text.RegularExpressions.Regex(".*" + "\b" + System.Text.RegularExpressions.Regex.Escape(myBed.Text) + "\b" + ".*", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    End If

                    ' The empty branches mean the row passes. A failing row is skipped only in the
                    ' first pass, and by then its meaning lengths have already been added to
                    ' ltext.
                    If Like1 AndAlso regText.IsMatch(T.Trim) Then

                    ElseIf Not Like1 AndAlso regText.IsMatch(myBed.Text) Then

                    ElseIf auto_break = False Then
                        Continue For
                    End If
                    For Each bdRow As dsRep.BedeutungenRow In myBed.GetBedeutungenRows
                        Bedeutung = bdRow.Text
                        ' lp uses the running total at this point. Meanings of earlier rows can
                        ' therefore wrap at 40, while later ones wrap at 80 once the total passes
                        ' 400.
                        lp = If(ltext > 400, 80, 40)
                        If Bedeutung.Length > lp Then
                            ' A line is cut at the first space at or after index lp, so lines are
                            ' at least lp characters long and words are not split. Example with lp
                            ' 40 and a 100-character meaning with spaces at 45 and 88: lines of 45
                            ' and 42 characters, then the last 11 characters. A meaning with no
                            ' space beyond lp stays on one line.
                            i = Bedeutung.IndexOf(" "c, lp)
                            While i <> -1
                                SB.AppendLine(Bedeutung.Substring(0, i))
                                Bedeutung = Bedeutung.Substring(i + 1)
                                If Bedeutung.Length > lp Then
                                    i = Bedeutung.IndexOf(" "c, lp)
                                Else
                                    i = -1
                                End If
                            End While
                        End If
                        SB.AppendLine(Bedeutung)
                    Next
                Next
                ' If the matched terms have no Bedeutungen rows, T ends up as an empty string
                ' after both passes, and the trim below is skipped.
                T = SB.ToString

                If T.Length = 0 And auto_break = False Then
                    auto_break = True
                Else
                    Exit Do
                End If
            Loop
            ' Only the final line break of the text is removed.
            If T.Length > 0 Then
                T = T.Remove(T.Length - Environment.NewLine.Length)
            End If
        End If
    End Sub


#End Region

#Region " MAX ID "
    ''' <summary>
    ''' The getMax functions share one pattern. With the counter at -1, the database result is
    ''' returned and the counter is left unchanged. With a counter of zero or more, no query runs at
    ''' all. An empty table, where MAX yields DBNull, returns 1; otherwise the largest existing ID
    ''' itself is returned.
    ''' </summary>
    Friend Function getMaxKTID(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim Close_con As Boolean
        If _KTID >= 0 Then
            getMaxKTID = _KTID
            _KTID += 1
            Exit Function
        End If
        Dim myCom As SQLiteCommand
        Try
            myCom = New SQLiteCommand("Select MAX(ID) AS MaxID FROM KoerperTeile", Me.ConMed)
            myCom.Transaction = dTrans
            ' The Open flag is tested bitwise. Close_con remembers that this call opened the
            ' connection, so the Finally block closes only that and leaves a caller's open
            ' connection and transaction alone.
            If (ConMed.State And System.Data.ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                Close_con = True
            End If
            Dim oTempValue As Object = myCom.ExecuteScalar

            ' A MAX value outside the Integer range makes this conversion throw, and it is wrapped
            ' like any other failure.
            getMaxKTID = If(IsDBNull(oTempValue), 1, CType(oTempValue, Integer))
        Catch ex As Exception
            ' The wrapper message leaves out the original message, which stays on the inner
            ' exception.
            Throw New ApplicationException("clsDBRep.getMaxKTID Error! ", ex)
        Finally
            If myCom IsNot Nothing Then myCom.Dispose()
            If Close_con Then ConMed.Close()
            myCom = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Unlike its siblings, this takes the transaction ByVal and attaches it only after the
    ''' connection is opened; otherwise it works like getMaxKTID.
    ''' </summary>
    Friend Function getMaxSymptID(Optional ByVal dTrans As SQLiteTransaction = Nothing) As Integer
        Dim Close_con As Boolean
        If _SympID >= 0 Then
            getMaxSymptID = _SympID
            _SympID += 1
            Exit Function
        End If
        Dim myCom As SQLiteCommand
        Try
            myCom = New SQLiteCommand("Select MAX(ID) AS MaxID FROM Symptome", Me.ConMed)
            If (ConMed.State And System.Data.ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                Close_con = True
            End If
            myCom.Transaction = dTrans
            Dim oTempValue As Object = myCom.ExecuteScalar

            getMaxSymptID = If(IsDBNull(oTempValue), 1, CType(oTempValue, Integer))
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.getMaxSymptID Error! ", ex)
        Finally
            If myCom IsNot Nothing Then myCom.Dispose()
            If Close_con Then ConMed.Close()
            myCom = Nothing
        End Try
    End Function

    Friend Function getMaxMedID(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim Close_con As Boolean
        If _MedID >= 0 Then
            getMaxMedID = _MedID
            _MedID += 1
            Exit Function
        End If
        Dim myCom As SQLiteCommand
        Try
            ' gStatus is set to the query text before the query runs.
            gStatus = "QRY: Select MAX(ID) AS MaxID FROM Medikamente"
            myCom = New SQLiteCommand("Select MAX(ID) AS MaxID FROM Medikamente", Me.ConMed)
            myCom.Transaction = dTrans
            If (ConMed.State And System.Data.ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                Close_con = True
            End If
            Dim oTempValue As Object = myCom.ExecuteScalar

            getMaxMedID = If(IsDBNull(oTempValue), 1, CType(oTempValue, Integer))
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.getMaxMedID Error! ", ex)
        Finally
            If myCom IsNot Nothing Then myCom.Dispose()
            If Close_con Then ConMed.Close()
            myCom = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as getMaxKTID, over the Leitsymptome table.
    ''' </summary>
    Friend Function getMaxLSID(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim Close_con As Boolean
        If _LSID >= 0 Then
            getMaxLSID = _LSID
            _LSID += 1
            Exit Function
        End If
        Dim myCom As SQLiteCommand
        Try
            myCom = New SQLiteCommand("Select MAX(ID) AS MaxID FROM Leitsymptome", Me.ConMed)
            If (ConMed.State And System.Data.ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                Close_con = True
            End If
            myCom.Transaction = dTrans
            Dim oTempValue As Object = myCom.ExecuteScalar

            getMaxLSID = If(IsDBNull(oTempValue), 1, CType(oTempValue, Integer))
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.getMaxLSID Error ", ex)
        Finally
            If myCom IsNot Nothing Then myCom.Dispose()
            If Close_con Then ConMed.Close()
            myCom = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern, over LeitsymptomeOfMedikament.
    ''' </summary>
    Friend Function getMaxLSOMID(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim Close_con As Boolean
        If _LSOMID >= 0 Then
            getMaxLSOMID = _LSOMID
            _LSOMID += 1
            Exit Function
        End If
        Dim myCom As SQLiteCommand
        Try
            myCom = New SQLiteCommand("Select MAX(ID) AS MaxID FROM LeitsymptomeOfMedikament", Me.ConMed)

            myCom.Transaction = dTrans
            If (ConMed.State And System.Data.ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                Close_con = True
            End If
            Dim oTempValue As Object = myCom.ExecuteScalar

            getMaxLSOMID = If(IsDBNull(oTempValue), 1, CType(oTempValue, Integer))
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.getMaxLSOMID Error ", ex)
        Finally
            If myCom IsNot Nothing Then myCom.Dispose()
            If Close_con Then ConMed.Close()
            myCom = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same pattern, over SymptomeOfMedikament.
    ''' </summary>
    Friend Function getMaxSOMID(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim Close_con As Boolean
        If _SOMID >= 0 Then
            getMaxSOMID = _SOMID
            _SOMID += 1
            Exit Function
        End If
        Dim myCom As SQLiteCommand
        Try
            myCom = New SQLiteCommand("Select MAX(ID) AS MaxID FROM SymptomeOfMedikament", Me.ConMed)
            If (ConMed.State And System.Data.ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                Close_con = True
            End If
            myCom.Transaction = dTrans

            Dim oTempValue As Object = myCom.ExecuteScalar

            getMaxSOMID = If(IsDBNull(oTempValue), 1, CType(oTempValue, Integer))
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.getMaxSOMID Error ", ex)
        Finally
            If myCom IsNot Nothing Then myCom.Dispose()
            If Close_con Then ConMed.Close()
            myCom = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same pattern, over Favorites; of the getMax functions, only this one copies the inner
    ''' message into its own.
    ''' </summary>
    Friend Function getMaxFavID(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim Close_con As Boolean
        If _FavID >= 0 Then
            getMaxFavID = _FavID
            _FavID += 1
            Exit Function
        End If
        Dim myCom As SQLiteCommand
        Try
            myCom = New SQLiteCommand("Select MAX(ID) AS MaxID FROM Favorites", Me.ConMed)
            If (ConMed.State And System.Data.ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                Close_con = True
            End If
            myCom.Transaction = dTrans

            Dim oTempValue As Object = myCom.ExecuteScalar
            getMaxFavID = If(IsDBNull(oTempValue), 1, CType(oTempValue, Integer))
        Catch ex As Exception
            ' This wrapper keeps the message and the caught exception as its inner
            ' exception.
            Throw New ApplicationException("clsDBRep.getMaxFavID: " & ex.Message, ex)
        Finally
            If myCom IsNot Nothing Then myCom.Dispose()
            If Close_con Then ConMed.Close()
            myCom = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same pattern, over Fachbegriffe, with its own counter _FBID.
    ''' </summary>
    Friend Function getMaxFachBegriffeID(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim Close_con As Boolean
        If _FBID >= 0 Then
            getMaxFachBegriffeID = _FBID
            _FBID += 1
            Exit Function
        End If
        Dim myCom As SQLiteCommand
        Try
            myCom = New SQLiteCommand("Select MAX(ID) AS MaxID FROM Fachbegriffe", Me.ConMed)
            If (ConMed.State And System.Data.ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                Close_con = True
            End If
            myCom.Transaction = dTrans
            Dim oTempValue As Object = myCom.ExecuteScalar

            getMaxFachBegriffeID = If(IsDBNull(oTempValue), 1, CType(oTempValue, Integer))
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.getMaxLSID Error ", ex)
        Finally
            If myCom IsNot Nothing Then myCom.Dispose()
            If Close_con Then ConMed.Close()
            myCom = Nothing
        End Try
    End Function

#End Region

#Region " constructors "
    ''' <summary>
    ''' Leaves the inherited DataSet as it is, without opening any database.
    ''' </summary>
    Sub New()

    End Sub
    ''' <summary>
    ''' Opens the given file through OpenDatabase, passing an empty string as the second argument.
    ''' </summary>
    Sub New(ByVal FileName As String)
        OpenDatabase(FileName, "")
    End Sub


#End Region

#Region " Find  "

    Friend ReadOnly Property dsRepTInizialized() As Boolean
        Get
            Return _dsRepTInizialized
        End Get
    End Property

#End Region

#Region " ID "
    ''' <summary>
    ''' Each counter starts at -1, meaning not set, so the matching getMax function queries the
    ''' database. Once a counter is zero or more, its function returns the value and then increments
    ''' it, so successive calls yield n, n+1, n+2.
    ''' </summary>
    Private _MedID As Integer = -1
    Private _SympID As Integer = -1
    Private _LSID As Integer = -1
    Private _LSOMID As Integer = -1
    Private _SOMID As Integer = -1
    Private _FavFolderID As Integer = -1
    Private _FavID As Integer = -1
    Private _KTID As Integer = -1
    Private _FBID As Integer = -1
    Private _MGID As Integer = -1

#End Region

#Region " Initializing  "

#End Region

End Class

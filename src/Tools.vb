Option Explicit On
Imports System

''' <summary>
''' Text helpers for building SQL literals by string concatenation.
''' </summary>
Module Tools

    '' Make it fit for use of in SQL statements
    Function MakeFitForQuery(ByVal qry As String, _
                     Optional ByVal blnTrim As Boolean = True) As String

        'Preset ' by ''
        qry = qry.Replace("'", "''")
        ' Quotes are doubled so the text stays inside a quoted literal, and % is bracketed, e.g.
        ' "O'Neil 5%" gives "O''Neil 5[%]".
        qry = qry.Replace("%", "[%]")

        ' Trimming follows escaping, so blnTrim False keeps the edge spaces.
        If blnTrim Then qry = qry.Trim()

        Return qry

    End Function

    '' Make it fit for use of in SQL statements
    '' useful in LIKE Statements
    Function MakeFitForQueryP(ByVal qry As String, _
               Optional ByVal blnTrim As Boolean = True) As String

        'Preset ' by ''
        MakeFitForQueryP = "'" & MakeFitForQuery(qry, blnTrim) & "'"

    End Function

    '' Make it fit for use of in SQL statements
    '' useful in LIKE Statements
    Function MakeFitForQuerySelectP(ByVal qry As String) As String

        MakeFitForQuerySelectP = "'" & MakeFitForQuerySelect(qry) & "'"

    End Function

    Function MakeFitForQuerySelect(ByVal qry As String) As String
        '---------------------------------
        'Change from Access to SQL dialect
        '? add & change ?
        '---------------------------------
        Dim B As String = "", L As String, P As Integer

        If qry.Length > 0 Then
            For I As Integer = 1 To qry.Length
                L = Mid(qry, I, 1)
                ' Each listed character gets a backslash before it, e.g. "a+b" gives "a\+b". Empty
                ' input returns "".
                P = InStr("~()#\/=><+-*%&|^'[]", L)
                If L = "'" Then
                    B += "''"
                ElseIf P > 0 Then
                    B += "\" + L
                Else
                    B += L
                End If
            Next
        End If

        MakeFitForQuerySelect = B

    End Function

    Function MakeFitForQueryWC(ByVal qry As String) As String
        '---------------------------------
        'Prepare input Text fit for Query as Wildcard
        '---------------------------------
        Dim L As String, P As Integer

        ' Escaping runs first, so doubled quotes and bracketed % are in place before separators
        ' are replaced.
        qry = MakeFitForQuery(qry)

        ' The length is checked after escaping. Shorter results are returned without wildcards.
        If qry.Length > 2 Then
            For I As Integer = 1 To qry.Length
                L = Mid(qry, I, 1)
                P = InStr(" ,.;:()-_+*~#", L)
                ' Separators become %, e.g. "a, b" gives "a%%b" and then "a%b" after collapsing.
                If P > 0 Then Mid(qry, I, 1) = "%"
            Next
            qry = qry.Replace("%%%", "%")
            ' Repeats until no run of % is left.
            Do While qry.IndexOf("%%") > -1
                qry = qry.Replace("%%", "%")
            Loop
        End If

        Return qry

    End Function

    Function MakeFitForQueryWCT(ByVal qry As String) As String
        '---------------------------------
        'Prepare input Text fit for Table Query (LIKE) as Wildcard
        '---------------------------------
        Dim L As String, P As Integer

        qry = MakeFitForQuery(qry)

        If qry.Length > 2 Then
            For I As Integer = 1 To qry.Length
                L = Mid(qry, I, 1)
                P = InStr(" ,.;:()-_+*~#", L)
                ' Same as the % variant, but with * as the wildcard.
                If P > 0 Then Mid(qry, I, 1) = "*"
            Next
            qry = qry.Replace("***", "*")
            Do While qry.IndexOf("**") > -1
                qry = qry.Replace("**", "*")
            Loop

        End If

        Return qry

    End Function

    Function MakeFitForQueryWCP(ByVal s As String) As String
        '---------------------------------
        'Prepare input Text fit for Table Query (LIKE) as Wildcard Embed in quotes
        '---------------------------------
        s = MakeFitForQueryWC(s)

        ' Wrapping makes the pattern match anywhere, e.g. "foo" gives "'%foo%'". Short input is
        ' wrapped too.
        If Not s.StartsWith("%") Then s = "%" & s
        If Not s.EndsWith("%") Then s = s & "%"
        s = "'" & s & "'"
        Return s

    End Function

    Function MakeFitForQueryWCPT(ByVal s As String) As String
        '---------------------------------
        'Prepare input Text fit for Table Query (LIKE) as Wildcard Embed in quotes
        '---------------------------------
        s = MakeFitForQueryWCT(s)

        If Not s.StartsWith("*") Then s = "*" & s
        If Not s.EndsWith("*") Then s = s & "*"
        s = "'" & s & "'"
        Return s

    End Function

    '' Remove Special Characters
    Function EraseSonderzeichen(ByVal String1 As String) As String

        Dim L As String

        If String1.Length > 0 Then
            For I As Integer = 0 To String1.Length - 1
                If I > String1.Length Then Exit For
                L = String1.Substring(I, 1)
                ' Characters sorting below "A" except space, and "_", become spaces, e.g. "a1,b"
                ' gives "a  b" before trimming.
                If (L < "A" Or L = "_") And L <> " " Then Mid(String1, I + 1, 1) = " "
            Next
        End If

        EraseSonderzeichen = String1.Trim

    End Function

    '' Replace nonprintableChars By Space
    Function ReplaceLowerCharsBySpace(ByVal s As String) As String
        Dim C As Char

        For I As Integer = 1 To s.Length
            If I > s.Length Then Exit For
            C = Mid(s, I, 1)
            ' Control characters below code 32 become spaces, and the ends are trimmed afterwards.
            If Asc(C) < 32 Then Mid(s, I, 1) = " "
        Next

        ReplaceLowerCharsBySpace = Trim(s)
    End Function

    '' Remove Dots/Commas etc at right End of Text
    Function EraseRightDotsEtc(ByRef s As String) As String

        ' s is ByRef, so the caller's variable is trimmed and shortened as well.
        s = Trim(s)

        If s <> "" Then
            Dim i As Integer = InStr(1, ";,-./!?:", Right(s, 1))
            ' Only one trailing character is removed, e.g. "end?!" gives "end?".
            If i Then
                s = Left(s, s.Length - 1)
            End If
        End If

        Return s
    End Function

End Module

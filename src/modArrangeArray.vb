''' <summary>
''' Builds every combination of two or more distinct words from a word array, ordered by word count,
''' for lookups with fewer words than the full phrase. State lives in module fields, so only one
''' call may run at a time.
''' </summary>
Module modArrangeArray
    Private arrI() As Integer
    Private CountArrResults As Integer
    Private strArrResults() As String
    Private Structure TarrSel
        Public arrSel() As Boolean
    End Structure

    Private arrTarrResults() As TarrSel
    Private mCancel As Boolean
    ''' <summary>
    ''' Reset to False at the start of each run. Only ArrangeStringArr checks it while running, and
    ''' it then returns the results found so far.
    ''' </summary>
    Public Property Cancel() As Boolean
        Get
            Return mCancel
        End Get
        Set(ByVal Value As Boolean)
            mCancel = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns each set of 2 to n-1 words once, in the order first found. Single words and the full
    ''' phrase are left out. With fewer than three words the result is one element left as Nothing.
    ''' </summary>
    Public Function ArrangeStringArr(ByRef arrStrings() As String) As String()
        ReDim strArrResults(0)
        ReDim arrTarrResults(0)
        CountArrResults = 0
        mCancel = False
        Dim iLevel As Integer
        Dim lb, ub, NumElements, NumWords As Integer
        'Get the array's bounds.
        lb = LBound(arrStrings)
        ub = UBound(arrStrings)
        NumElements = ub - lb + 1
        If NumElements >= 3 Then
            ' Index k holds the word chosen at recursion level k. Levels start at 1, so slot 0
            ' stays unused.
            ReDim arrI(NumElements)
            'Loop over array
            For NumWords = 2 To NumElements - 1
                If mCancel Then Exit For
                iLevel = 0
                Call ArrangeStringArrSub(NumWords, arrStrings, iLevel)
            Next
            '& Yes the two for loops take a lot of time
            '& in case of a sortet array some of this
            '& time could be saved.
        End If
        Return strArrResults
    End Function
    Private Sub ArrangeStringArrSub(ByRef iWords As Integer, ByRef arrStrings() As String, ByVal Level As Integer)
        '&   iWords = number of words in each permutation. 
        '&   arrStrings = array of string
        '&   Level = recursive level:  

        Dim tempstr As String = ""
        Dim i, k, j As Integer
        Dim lb, ub, NumElements As Integer
        Dim CorrectNextLevel, AlreadyCovered, IsDifferent As Boolean
        Dim arrSel() As Boolean
        Dim arrSelcur() As Boolean

        'Increment recursive level. 
        Level = Level + 1

        'Get the array's bounds.
        lb = LBound(arrStrings)
        ub = UBound(arrStrings)
        NumElements = ub - lb + 1
        ReDim arrSel(ub)
        'Loop over array
        '& here in each level the loop runs n times (for the 
        '& first level this is obvious:
        '& you could put the first 2word in n*(n-1) different ways
        '& the third word could be put in n-1 different ways
        '& and this repetetive in the recursion.
        '& you can make it faster, if you start with the next
        '& word so even the loop can be avoided.
        '& So here is/was place to speed up.
        For i = lb + Level - 1 To ub
            If mCancel Then Exit For
            arrI(Level) = i
            'If max level reached, write out result
            If iWords = Level Then
                ' A fresh array per candidate is required because the array is stored by reference
                ' below. Reusing one array would change results already kept.
                ReDim arrSel(ub)
                CorrectNextLevel = False
                For k = 1 To Level
                    If mCancel Then Exit For
                    If tempstr <> "" Then tempstr = tempstr & " "
                    ' A word index used twice makes the candidate invalid, so it is dropped.
                    If arrSel(arrI(k)) Then
                        '&this should not be called       
                        CorrectNextLevel = True
                        Exit For
                    End If
                    tempstr = tempstr & arrStrings(arrI(k))
                    arrSel(arrI(k)) = True
                Next
                If CorrectNextLevel = False Then
                    '& here we know this level is unique so far
                    '& all other levels we can leave as is
                    AlreadyCovered = False
                    ' A candidate with the same selected words as a kept one, in another order,
                    ' counts as a duplicate. Example: with a b c, "b c" is kept first and "c b" is
                    ' dropped later.
                    If CountArrResults > 0 Then
                        For k = 0 To CountArrResults - 1
                            If mCancel Then Exit For
                            arrSelcur = arrTarrResults(k).arrSel
                            ' Keeps the window responsive and lets a Cancel set from the UI take
                            ' effect. The cost of this loop grows with every result kept.
                            Application.DoEvents()
                            IsDifferent = False
                            For j = lb To ub
                                If mCancel Then Exit For
                                If arrSelcur(j) <> arrSel(j) Then
                                    IsDifferent = True
                                    Exit For
                                End If
                            Next j
                            '& if one diff then next level will be unique
                            '& and since this level is to be added we could
                            '& save half of the time if we could jump over
                            '& the loop.
                            If Not IsDifferent Then
                                AlreadyCovered = True
                                Exit For
                            End If
                        Next k
                    End If
                    'Now we know if the next level is already covered 
                    'and the current level is to be added.
                    If Not AlreadyCovered Then
                        ReDim Preserve strArrResults(CountArrResults)
                        strArrResults(CountArrResults) = tempstr
                        ReDim Preserve arrTarrResults(CountArrResults)
                        arrTarrResults(CountArrResults).arrSel = arrSel
                        '& save the other splittings here too.
                        '& that way you can save very much time.
                        '& think of a word or parts somewhere else
                        CountArrResults = CountArrResults + 1
                    End If
                End If
                ' Cleared for the next candidate, including after a dropped one whose partial text
                ' was already built.
                tempstr = ""
            Else
                'Recursively handle the next level down.       
                If iWords > Level And Not mCancel Then Call ArrangeStringArrSub(iWords, arrStrings, Level)
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Bit k of val selects arrStrings(k). Example: val 5 (binary 101) gives arrStrings(0) and
    ''' arrStrings(2). Masks with a single bit give no space and are dropped.
    ''' </summary>
    Public Function ArrangeStringArr3(ByRef arrStrings() As String) As ArrayList
        Dim iWords As Integer
        Dim val, iWords2 As Integer
        Dim UBoundOfArray As Integer
        Dim ResultsClass As clsStrResults
        Dim Results As ArrayList = New ArrayList(CInt(IIf((2 ^ arrStrings.Length) - 5 >= 0, (2 ^ arrStrings.Length) - 5, 0)))
        mCancel = False
        Dim lb As Integer = 0
        UBoundOfArray = arrStrings.GetUpperBound(0)
        Dim NumElements As Integer = arrStrings.Length
        If NumElements >= 3 Then
            For val = 3 To (2 ^ NumElements) - 2 'Don't check two+ at a time
                ResultsClass = New clsStrResults
                '& Let's try to avoid putting together the same words twice.
                For iWords2 = lb To UBoundOfArray
                    iWords = 2 ^ iWords2
                    If (val And iWords) = iWords Then
                        If ResultsClass.strResult <> "" Then ResultsClass.strResult = ResultsClass.strResult & " "
                        ResultsClass.strResult += arrStrings(iWords2)
                    End If
                Next
                '& you could calculate the number of words here
                '& if = 1 none, if > 4 you don't need it since you
                '& have more search words on your first search
                '& and would not find this entrance so far.
                '& So only one to a maximum of four words here.
                If InStr(1, ResultsClass.strResult, " ") > 0 Then
                    Results.Add(ResultsClass)
                    CountArrResults += 1
                End If
            Next
        End If
        ' Sorts by word count through clsStrResults.CompareTo. ArrayList.Sort is not stable, so
        ' entries with the same word count may lose mask order.
        Results.Sort()
        Return Results
    End Function

    ''' <summary>
    ''' Same combinations, built by bit mask. 3 is the first mask with two bits, and 2^n - 1 (every
    ''' word) is excluded. Example with a b c: masks 3 to 6 give "a b", "c" (dropped), "a c", "b c".
    ''' With fewer than three words one Nothing element is returned.
    ''' </summary>
    Public Function ArrangeStringArr2(ByRef arrStrings() As String) As String()
        Dim val, iWords2, UBoundOfArray As Integer
        '& > wenn nötig, dann optimieren wenn nicht dann NICHT,
        '& bitte keine 'vielleicht-Optimierung hier, eher langsam
        '& als Fehlerhaft
        '& drüberschauen, wenn nötig kommentieren.
        ReDim strArrResults(0)
        CountArrResults = 0
        mCancel = False
        Dim lb As Integer = 0
        UBoundOfArray = arrStrings.GetUpperBound(0)
        Dim NumElements As Integer = arrStrings.Length
        If NumElements >= 3 Then
            For val = 3 To (2 ^ NumElements) - 2 'Don't check two+ at a time
                ' A slot whose text has no space is not counted and is overwritten on the next
                ' pass. The last mask always has n-1 bits, so no single word remains at the end.
                ReDim Preserve strArrResults(CountArrResults)
                strArrResults(CountArrResults) = ""
                For iWords2 = lb To UBoundOfArray
                    ' 2 ^ yields a Double, and CInt keeps the mask test in Integer.
                    If (val And CInt(2 ^ iWords2)) <> 0 Then
                        If strArrResults(CountArrResults) <> "" Then strArrResults(CountArrResults) = strArrResults(CountArrResults) & " "
                        strArrResults(CountArrResults) &= arrStrings(iWords2)
                    End If
                Next
                If InStr(1, strArrResults(CountArrResults), " ") > 0 Then
                    CountArrResults += 1
                End If
            Next
        End If
        SortArrResults(strArrResults)
        Return strArrResults
    End Function
    ''' <summary>
    ''' Returns the number of spaces, which is the word count minus one for single-spaced text. "a b
    ''' c" gives 2, and a double space counts twice. Passing Nothing throws.
    ''' </summary>
    Public Function FindSpaces(ByRef s As String) As Integer
        Dim a() As Char = New Char(0) {}
        a(0) = " "c
        Dim b() As String

        b = s.Split(a, StringSplitOptions.None)

        Return b.GetUpperBound(0)
    End Function
    ''' <summary>
    ''' Bubble sort by word count. Only a strictly greater count swaps, so entries with equal counts
    ''' keep their generation order.
    ''' </summary>
    Private Sub SortArrResults(ByRef ArrResults() As String)
        '& sorting the results by the number of words.
        Dim swap As Boolean = True
        Dim r As Integer
        Dim temp As String
        Do While swap
            swap = False
            For r = LBound(ArrResults) To UBound(ArrResults) - 1

                If FindSpaces(ArrResults(r)) > FindSpaces(ArrResults(r + 1)) Then

                    temp = ArrResults(r)
                    ArrResults(r) = ArrResults(r + 1)
                    ArrResults(r + 1) = temp
                    swap = True 'don't forget to reset this
                End If
            Next
        Loop
    End Sub
    ''' <summary>
    ''' Result holder ordered by word count only, so texts with the same count compare equal.
    ''' Comparing with any other object, including Nothing, throws ArgumentException.
    ''' </summary>
    Friend Class clsStrResults
        Implements IComparable
        Private strResults As String
        Public Sub New()

        End Sub
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If TypeOf obj Is clsStrResults Then
                Dim temp As clsStrResults = CType(obj, clsStrResults)
                Return Me.FindSpaces.CompareTo(temp.FindSpaces)
            Else
                Throw New ArgumentException("Object is not strResults ")
            End If
        End Function

        Public Function FindSpaces() As Integer
            '& nicht optimal, da mit sehr viel cpu in der loop mit gefunden.
            Return modArrangeArray.FindSpaces(strResults)
        End Function
        Public Property strResult() As String
            Get
                Return strResults
            End Get
            Set(ByVal Value As String)
                strResults = Value
            End Set
        End Property

    End Class
End Module

Option Explicit On
Imports System.Runtime.InteropServices

Module modTreeFunc

    ' ***************************************************
    ' Get Word out of Treeview at a specific point
    ' ***************************************************
    Function GetWordAt(ByVal tv As TreeView, ByVal p As Point, Optional ByVal depth As Integer = 1) As String
        Dim WordBegin As Integer = 0, WordEnd As Integer = -1, WordTx As String, XBefore As Integer
        Dim PosX As Integer

        ' GetNodeAt returns Nothing off any node, and the function then returns Nothing.
        Dim tn As TreeNode = tv.GetNodeAt(p)

        WordTx = ""
        If tn IsNot Nothing Then

            WordTx = tn.Text
            WordEnd = WordTx.Length

            'Following lines are necessary to be language independend
            'Otherwise TreeNode.Bounds.Width is 0 for languages other
            'than English. Probably also needed to be done for other
            'events like TreeView.DrawNode
            Dim tnWidth As Integer = _
                TextRenderer.MeasureText(WordTx, tv.Font).Width

            'Get Measured Position of Characters
            PosX = p.X - tn.Bounds.Left 'Pos to Textbegin

            'Search Word Begin Else control end
            For i As Integer = 1 To WordTx.Length
                ' A separator at 1-based i leaves WordBegin on the 0-based index after it. For "ab
                ' cd", the space at i=3 gives WordBegin 3, the start of "cd".
                If " ,.;-:()".IndexOf(WordTx.Substring(i - 1, 1)) <> -1 Then
                    WordBegin = i
                End If
                ' Stops at the first prefix wider than the click offset, so XBefore is the index
                ' of the character under the point. Past the text end it stays 0.
                If TextRenderer.MeasureText(WordTx.Substring(0, i), _
                                            tv.Font).Width > PosX Then
                    XBefore = i - 1 : Exit For
                End If
            Next

            If XBefore >= 0 Then
                If WordBegin > -1 Then
                    ' The forward scan never starts before the word begin.
                    If XBefore < WordBegin Then XBefore = WordBegin
                    For i As Integer = XBefore To WordTx.Length - 1
                        If " ,.;-:()".IndexOf(WordTx.Substring(i, 1)) _
                            <> -1 OrElse i = WordTx.Length - 1 Then
                            WordEnd = i
                            ' The last character belongs to the word when it is no separator, so
                            ' the end moves one past it.
                            If " ,.;-:()".IndexOf(WordTx.Substring(i, 1)) = -1 _
                                AndAlso i = WordTx.Length - 1 Then WordEnd += 1
                            If WordTx.Substring(i, 1) <> " " Then
                                Exit For
                            Else
                                ' Each space passed counts down depth. With depth 1 the scan stops
                                ' at the first space, and a larger depth takes in more words.
                                ' Other separators stop it at once.
                                depth -= 1
                                If depth = 0 Then
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            Else
                WordBegin = -1
                WordEnd = -1
            End If

        End If

        ' An empty range or no node gives Nothing rather than "".
        If WordBegin > -1 AndAlso WordEnd > -1 AndAlso WordEnd > WordBegin Then
            Return WordTx.Substring(WordBegin, WordEnd - WordBegin).Trim

        Else

            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Empties the subtree below Selnode depth first and removes Selnode itself only when
    ''' RemoveNode is True. Errors are passed on through RaiseError with the last status text.
    ''' </summary>
    Sub DeleteChildnodesOfNode(ByRef tv As TreeView, ByRef Selnode As TreeNode, Optional ByRef RemoveNode As Boolean = False)
        '--------------------------------------------------------------------------------
        'Delete all elements of all child nodes of actual node in a treeview
        'if RemoveNode = True then remove also the selected ActNode
        '--------------------------------------------------------------------------------
        'Kürzel: TDN
        '--------------------------------------------------------------------------------
        On Error GoTo PROC_ERROR
        gStatus = "modTreeFunc.DeleteChildnodesOfNode Start"

        Dim i, M As Integer

        If Not Selnode.FirstNode Is Nothing Then
            ' The count is taken once and each pass removes the current first child, so every
            ' direct child goes exactly once.
            For i = 1 To Selnode.GetNodeCount(False)
                ' The nested call keeps RemoveNode False. Its emptied node is removed by the next
                ' line here.
                If Not Selnode.FirstNode.FirstNode Is Nothing Then DeleteChildnodesOfNode(tv, Selnode.FirstNode)
                'Eliminate child of child before eliminating all childs
                Selnode.FirstNode.Remove()
            Next
        End If


        If RemoveNode Then
            Selnode.Remove()
        End If

        Exit Sub

PROC_ERROR:
        Dim MSG As String = "Status: " & gStatus & " //Fehler in modTreeFunc.DeleteChildnodesOfNode" & MakeErrText(Err())
        ' Marks that the error handler is running.
        gStatus = "xxxErrHandler"
        RaiseError(-2147219440, MSG, APPVersion)

    End Sub

End Module

Option Strict Off
Option Explicit On

Imports System.Xml

''' <summary>
''' Imports and edits the language file NordevelLangSettings.XML (laid out root/Form/Key/Language).
''' </summary>
Friend Class frmImportLang
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The document shown in tvLang by EditLang.
    ''' </summary>
    Private _xDoc As XmlDocument
    ''' <summary>
    ''' True once an entry was changed by a label edit or by frmSRLang since the last save.
    ''' </summary>
    Private _Changed As Boolean

    Friend Sub InitLang()
        Call modGlobal.InitLang(Me, 0)
        cdlgOpen.Filter = GetLang("cdlgOpenFilter", cdlgOpen.Filter, Me)
    End Sub

    ''' <summary>
    ''' Merges a chosen language file into LangSettings, asking before a value is overwritten, and
    ''' saves the result in the program folder.
    ''' </summary>
    Friend Sub ImportLang()
        Dim xImport As New XmlDocument

        If cdlgOpen.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        xImport.Load(cdlgOpen.FileName)

        ' A new import starts without an earlier "always" answer.
        LangYesNoAlw = dlgYesNoAlways.enumYesNoAlways.none
        For Each xForm As XmlNode In xImport.DocumentElement.SelectNodes("*")
            For Each xKey As XmlNode In xForm.SelectNodes("*")
                For Each xLang As XmlNode In xKey.SelectNodes("*")
                    SaveLangSetting(xKey.Name, xLang.InnerText, xForm.Name, xLang.Name, askOnoverwrite:=True)
                    ' Cancel ends the import; what was merged so far is kept.
                    If LangYesNoAlw = dlgYesNoAlways.enumYesNoAlways.Cancel Then Exit For
                Next
                If LangYesNoAlw = dlgYesNoAlways.enumYesNoAlways.Cancel Then Exit For
            Next
            If LangYesNoAlw = dlgYesNoAlways.enumYesNoAlways.Cancel Then Exit For
        Next
        SaveLang(LangSettings)
    End Sub

    ''' <summary>
    ''' Shows the language document as a tree. Entries are renamed by label edit; Suchen and
    ''' Ersetzen open frmSRLang on the tree.
    ''' </summary>
    Friend Sub EditLang(ByVal xDoc As XmlDocument)
        Dim xRoot As XmlNode = xDoc.DocumentElement
        Dim n As TreeNode

        _xDoc = xDoc
        _Changed = False
        tvLang.Nodes.Clear()
        n = tvLang.Nodes.Add(xRoot.Name, xRoot.Name)
        n.Tag = xRoot
        clsXML.ReadXMLChildren(xRoot, n, 0)
        n.Expand()
        Me.ShowDialog()
    End Sub

    Private Sub SaveLang(ByVal xDoc As XmlDocument)
        xDoc.Save(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "NordevelLangSettings.XML"))
        _Changed = False
    End Sub

    Private Sub tvLang_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvLang.AfterLabelEdit
        Dim xn As XmlNode
        ' Nothing means the edit was cancelled.
        If e.Label Is Nothing Then Exit Sub
        xn = e.Node.Tag
        ' Text nodes get a new value and elements are renamed, as in frmSRLang.
        If xn.NodeType = XmlNodeType.Text Then
            xn.Value = e.Label
        Else
            clsXML.RenameXMLNode(xn, e.Label, e.Node)
        End If
        _Changed = True
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        frmSRLang.Search(tvLang, _Changed, Me)
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        frmSRLang.Search_Replace(tvLang, _Changed, Me)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveLang(_xDoc)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmImportLang_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _Changed Then
            If MsgBox(GetLang("SaveChanges", "Änderungen speichern?", Me), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SaveLang(_xDoc)
            End If
            _Changed = False
        End If
    End Sub

End Class

' Modal dialog for one favorites-menu entry: EditFav stores the clsMenu item, enables renaming
' only for folders and shows the form, and each button then acts on that item and hides the form.
' Rename and remove update the database through the clsDBRep given via lclsDBRep, which must be
' assigned before either button is used, and then update the menu item.
Option Strict Off
Option Explicit On
Friend Class frmEditFav
    Inherits System.Windows.Forms.Form

    Friend _clsdbRep As clsDBRep
    Friend WriteOnly Property lclsDBRep() As clsDBRep
        Set(ByVal Value As clsDBRep)
            Me._clsdbRep = Value
        End Set
    End Property

    Dim mclsMenu As clsMenu

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    Private Sub btnRename_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRename.Click

        If mclsMenu.isFolder Then
            Dim sName As String
            sName = InputBox(GetLang("NewName", "Neuer Name", "general"), mclsMenu.Caption, mclsMenu.Caption)

            ' InputBox returns "" on Cancel, so cancelling keeps the old name.
            If sName <> "" Then
                mclsMenu.Caption = sName
                ' The parentheses pass FolderRow by value, so a ByRef parameter cannot reassign
                ' the menu's field.
                _clsdbRep.UpdateFolder((mclsMenu.FolderRow), sName)
            End If
        Else
            MsgBox(GetLang("MedCanBeRenamedOnlyInTreeview", "Medikament kann nur im Treeview umbenannt werden!", "general"))
        End If
        Me.Hide()

    End Sub

    Friend Sub InitLang()
        Call modGlobal.InitLang(Me, 0)
        Help.HelpNamespace = "Nordevel.Net.T." & If(Language(True) = "Deutsch", "", Language(True) & ".") & "chm"
    End Sub

    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        ' The database row is deleted before the menu entry is removed, and folders and favorites
        ' use different row fields.
        If mclsMenu.isFolder Then
            _clsdbRep.DeleteFolder(mclsMenu.FolderRow)
        Else
            _clsdbRep.DeleteFavorite(mclsMenu.FavRow)
        End If
        mclsMenu.Remove()
        Me.Hide()

    End Sub

    Public Sub EditFav(ByRef m As clsMenu)

        Me.mclsMenu = m
        ' Entries that are not folders can only be removed here.
        If m.isFolder = False Then
            btnRename.Enabled = False
        Else
            btnRename.Enabled = True
        End If
        Me.Text = m.Caption
        Me.ShowDialog()
        EnableForms() ' the dialog ends by hiding itself

    End Sub

End Class 'frmEditFav

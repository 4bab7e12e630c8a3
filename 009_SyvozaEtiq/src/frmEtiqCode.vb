' Dialog that picks how the price code field is printed: either the article's barcode or a price
' coded with a 10-letter key. ShowDialog loads the current coding into the radio buttons and the
' key box. The OK button validates the key and only then closes with OK. After that the caller
' reads CodeType, CodeStr and IsDefaultCode.
Imports Syvoza.slBase
Imports Syvoza.slEtiq

''' <summary>
''' Codage du champ "Code prix" : code à barres de l'article, ou prix minimum codé par une clé de
''' 10 lettres différentes (la lettre n code le chiffre n). Peut devenir le codage par défaut.
''' </summary>
Public Class frmEtiqCode
    Inherits frmBaseDlg

    Protected Friend rbBarCode As New RadioButton With {.Text = "Code à barres de l'article", .Location = New Point(16, 12), .Size = New Size(300, 24)}
    Protected Friend WithEvents rbKey As New RadioButton With {.Text = "Prix minimum codé avec la clé (10 lettres) :", .Location = New Point(16, 40), .Size = New Size(300, 24)}
    ''' <summary>
    ''' Upper-case input makes "a" and "A" the same letter, so the distinct-letter test in
    ''' btOK_Click does not depend on case.
    ''' </summary>
    Protected Friend tbKey As New TextBox With {.Location = New Point(36, 68), .Size = New Size(150, 22), .MaxLength = 10, .CharacterCasing = CharacterCasing.Upper}
    Protected Friend chkDefault As New CheckBox With {.Text = "Codage par défaut des nouvelles étiquettes", .Location = New Point(16, 100), .Size = New Size(300, 24)}
    ''' <summary>
    ''' OK has no DialogResult of its own, so its click handler can keep the dialog open when the
    ''' key is invalid.
    ''' </summary>
    Protected Friend WithEvents btOK As New Button With {.Text = "OK", .Location = New Point(160, 136)}
    Protected Friend btCancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(241, 136)}

    Public Sub New()
        Text = "Codage prix"
        ClientSize = New Size(324, 168)
        Controls.AddRange(New Control() {rbBarCode, rbKey, tbKey, chkDefault, btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Public Overloads Function ShowDialog(ByVal ct As codeTypeEnum, ByVal code As String) As DialogResult
        rbKey.Checked = (ct = codeTypeEnum.CODE_CLE)
        rbBarCode.Checked = Not rbKey.Checked
        ' The stored code is shown only for key coding; barcode coding starts with an empty key
        ' box.
        tbKey.Text = If(rbKey.Checked, code, "")
        tbKey.Enabled = rbKey.Checked
        Return MyBase.ShowDialog()
    End Function

    Public ReadOnly Property CodeType As codeTypeEnum
        Get
            Return If(rbKey.Checked, codeTypeEnum.CODE_CLE, codeTypeEnum.CODE_BARRE)
        End Get
    End Property

    Public ReadOnly Property CodeStr As String
        Get
            ' Barcode coding carries no key, so this is empty for it.
            Return If(rbKey.Checked, tbKey.Text, "")
        End Get
    End Property

    Public ReadOnly Property IsDefaultCode As Boolean
        Get
            Return chkDefault.Checked
        End Get
    End Property

    Private Sub rbKey_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbKey.CheckedChanged
        tbKey.Enabled = rbKey.Checked
    End Sub

    ''' <summary>La clé doit compter 10 lettres toutes différentes.</summary>
    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        ' Char.IsLetter also accepts accented letters. "ABCDEFGHIJ" passes; "ABCDEFGHIA" fails
        ' because it has only 9 distinct letters.
        If rbKey.Checked AndAlso (tbKey.Text.Length <> 10 OrElse Not tbKey.Text.All(AddressOf Char.IsLetter) OrElse tbKey.Text.Distinct().Count() <> 10) Then
            SyvozaMessage.Show("La clé doit compter 10 lettres toutes différentes.", "Codage prix", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        DialogResult = DialogResult.OK
    End Sub
End Class

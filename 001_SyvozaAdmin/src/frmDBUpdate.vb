Imports System.Data.SqlClient
Imports Syvoza.slConnect.defs

''' <summary>
''' Mise à niveau de la base, version par version jusqu'à 98 : pour chaque version, le script
''' Update&lt;n&gt;.sql de db.zip passe dans frmDosExec, puis la ligne Version est mise à jour.
''' OK quand la base est à jour.
''' </summary>
Public Class frmDBUpdate
    Inherits slBase.frmBaseDlg

    Private lblInfo As New Label With {.Location = New Point(12, 12), .Size = New Size(456, 130)}
    Friend WithEvents btUpdate As New Button With {.Location = New Point(262, 150), .Size = New Size(100, 26), .Text = "Mettre à jour"}
    Friend WithEvents btClose As New Button With {.Location = New Point(368, 150), .Size = New Size(100, 26), .Text = "Fermer", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Controls.AddRange(New Control() {lblInfo, btUpdate, btClose})
        ClientSize = New Size(480, 188)
        Text = My.Resources.TxtNouvelleVersionDeLaBaseDetectee
        CancelButton = btClose
    End Sub

    Private Sub frmDBUpdate_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Any stored version of 98 or more, including a higher one, counts as up to date and
        ' leaves the button disabled.
        If slCommun.Utils.DBVersion >= 98 Then
            lblInfo.Text = My.Resources.TxtAucuneMiseAJourNEstNecessaire
            btUpdate.Enabled = False
        Else
            lblInfo.Text = String.Join(vbCrLf, My.Resources.TxtCliquezSurLeBoutonDeMiseAJourPourMettreVotreBaseDeDonnees, My.Resources.TxtLaMiseANiveauSeFeraVersionParVersionUneFenetreVaSOuvrir,
                My.Resources.TxtUneFenetreVaSOuvrirPermettantDeSuivreLeProcessusEtDe, My.Resources.TxtLorsquUnProcessusEstTermineFermezLaFenetreDeSuiviLa)
        End If
    End Sub

    Private Sub btUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btUpdate.Click
        ' The bounds are read once, starting just after the stored version: DBVersion 95 runs
        ' Update96, Update97 and Update98 in that order.
        For v As Integer = slCommun.Utils.DBVersion + 1 To 98
            If Not UpdateTo(v) Then
                ' The failed step is reported as v-1 to v, for example 96 to 97. Exit Sub skips
                ' the success message and leaves the dialog open.
                slBase.SyvozaMessage.Show(String.Format(My.Resources.ErrorLePassageDeLaVersion0ALaVersion1AEchoueContactezSyvoza, v - 1, v), My.Resources.TitleErreurDeMiseAJour)
                Exit Sub
            End If
        Next
        slBase.SyvozaMessage.Show(My.Resources.TxtVotreBaseDeDonneesAEteMiseAJourAvecSuccesALaVersion & "98", My.Resources.TitleSyvozaAdministration, slBase.SyvozaMessageBoxButtons.OK, MessageBoxIcon.Information)
        DialogResult = DialogResult.OK
    End Sub

    Private Function UpdateTo(ByVal v As Integer) As Boolean
        ' The script name comes from the target version, so v = 97 gives Update97.sql.
        Dim script As String = "Update" & v & ".sql"
        Dim c As New slCommun.cKeyedList
        Try
            ' A SyvozaException while building the command fails the step before any window opens
            ' or the Version row is touched.
            c.Add(My.Resources.TxtCreationDesObjets, GetSQLScriptCommand(script, True))
        Catch ex As slBase.Utils.SyvozaException
            Return False
        End Try
        Using f As New slDosExec.frmDosExec
            f.ShowDialog(c)
            ' The script is cleaned up after the window closes, before HasError is checked,
            ' whether or not it reported an error.
            CleanSqlScriptCommand(script)
            If f.HasError Then Return False
        End Using
        ' This runs on the shared gTxMgr connection and transaction. It is reached only when
        ' frmDosExec reported no error.
        Using cmd As New SqlCommand("UPDATE Version SET valeur = @v WHERE nom = 'Database'", gTxMgr.cx, gTxMgr.tx)
            ' valeur receives the version as text, for example "97".
            cmd.Parameters.AddWithValue("@v", CStr(v))
            cmd.ExecuteNonQuery()
        End Using
        Return True
    End Function
End Class

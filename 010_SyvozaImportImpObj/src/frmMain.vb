' Startup form that connects, checks rights and import options, prepares the import directories
' and then lets the user choose the next screen. Loading runs in a fixed order: database options
' and login, then access rights requiring WRITE, then global and import options, then directory
' setup before the import helpers are created. A failure at any step ends the application. OnNext
' turns the checked radio button into the name of the next form.
Imports Syvoza.slCommun
Imports Syvoza.slConnect.defs
Imports Syvoza.slTools
Imports Syvoza.slBase.defs


Public Class frmMain

  ' Accès login utilisateur

  Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    Syvoza.slConnect.defs.gDBConfigMgr.LoadOptions()
    If gTxMgr.LoginSa() = False Then
      ' Application.Exit does not stop this handler, so the Return is what keeps the rest of Load
      ' from running.
      Application.[Exit]()
      Return
    End If
    '======================================
    ' Mes droits d'accès
    Utils.LoadAccessRights()
    gAccessRights.ChangeLevel()
    If gAccessRights.HasAccess(slBase.UserAccess.WRITE) = False Then
      SyvozaMessage.Show("Votre niveau d'accès ne vous permet pas de lancer cette application", "Erreur d'accès", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
      Application.[Exit]()
      Return
    End If
    '==========================================
    ' Options 
    gGlobalOptions = New cGlobalOptions()

    importOptMgr.LoadOptions()
    If importOptMgr.IsValid() = False Then
      ' Only a Cancel ends the program; any other dialog result continues without calling IsValid
      ' again.
      If ShowOptions() = DialogResult.Cancel Then
        SyvozaMessage.Show("Les options ne sont pas valides. Le programme va quiter.", "Importation", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        Application.[Exit]()
        Exit Sub
      End If
    End If
    '============================================


    If commonFunc.InitializeDirectories() = False Then
      Application.[Exit]()
    Else

      ' Pour la mise a jour des points de vente et des prix d'achat
      Call commonFunc.InitMagPosStoredProc()
      categClass = New cImportCategorie()
      caisseClass = New cImportCaisse()

      Me.lblDB.Text = gTxMgr.cx.Database
      Me.lblImportDir.Text = rootDir
    End If
  End Sub

  Public Overrides Function OnShow() As Boolean

  End Function

  Public Overrides Function OnNext() As String
    If rbFull.Checked = True Then
      Return "frmImportFull"
    ElseIf rbPartial.Checked = True Then
      Return "frmImportPartial"
    ElseIf rbtDelete.Checked = True Then
      Return "frmDelete"
    ElseIf rbtDisplay.Checked = True Then
      Return "frmDisplay"
    Else
      ' Reached only when none of the four radio buttons is checked.
      Throw New Exception("bouton inconnu")
    End If
  End Function

  Private Function ShowOptions() As DialogResult
    Dim frm As New frmOptions()
    Dim result As DialogResult = frm.ShowDialog()
    ' A form shown with ShowDialog is not disposed when it closes, so it is released here after
    ' its result is read.
    frm.Dispose()
    Return result
  End Function

  Private Sub btOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOptions.Click
    ShowOptions()
  End Sub
End Class

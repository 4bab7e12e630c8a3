' Edits the access-rights matrix and the four level passwords. On load, the grid gets one row per
' UserAccess id from the access-right strings, plus one check column per level filled from
' gAccessRights, and the current passwords go into the text boxes. On OK or F8, SaveData checks
' the passwords, asks for confirmation if the level 1 password changed, writes the grid and
' passwords back into gAccessRights, then SaveAccessRights stores every level through the
' StoreAccess procedure. Any failed check sets DialogResult to None so the dialog stays open.
Imports Syvoza.slBase
Imports Syvoza.slSql
Imports Syvoza.slBaseGrid


Public Class frmAccess
    ''' <summary>
    ''' The loops use AccessLevel values directly as grid column indexes, so columns L1 to L4 must
    ''' line up with admin through formation.
    ''' </summary>
    Private Enum colDef
        accessStr = 0
        L1 = 1
        L2 = 2
        L3 = 3
        L4 = 4
        id = 5
    End Enum

    '*******************************************
    Public Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds the level 1 password as loaded, so SaveData can tell whether the user changed it.
    ''' </summary>
    Private oldAdminPass As String = ""

    '*******************************************
    Public Overloads Function ShowDialog() As DialogResult
        MyBase.SetIcon(My.Resources.Access_16)

        Return (MyBase.ShowDialog)
    End Function

    '*******************************************
    Private Sub frmAccess_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim hash As New Hashtable
        Dim aidx As AccessLevel
        Dim id As UserAccess
        Dim row As C1.Win.C1FlexGrid.Row
        Dim ridx As Integer

        HelpIndex = HelpPage.gestion_acces

        cAccessRightsMgr.GetAccessRightStrings(hash)
        ' Hashtable key order is arbitrary, which is why the grid is sorted once it is filled.
        For Each id In hash.Keys
            row = fgAccess.Rows.Add
            row.Item(colDef.id) = id
            row.Item(colDef.accessStr) = hash.Item(id)
        Next

        aidx = AccessLevel.admin
        Do
            ' Row 0 is the header row, so data rows start at 1.
            For ridx = 1 To fgAccess.Rows.Count - 1
                fgAccess.Item(ridx, aidx) = slBase.defs.gAccessRights.HasAccess(aidx, CType(fgAccess.Item(ridx, colDef.id), UserAccess))
            Next
            aidx += 1
        Loop Until aidx > AccessLevel.formation

        ' Sorts by column 0, the access description text.
        fgAccess.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)
        fgAccess.AutoSizeCols()
        fgAccess.Select(1, 1)
        ' The loaded value is kept so a changed admin password can be detected later.
        oldAdminPass = slBase.defs.gAccessRights.GetPassword(AccessLevel.admin)
        Me.tbPass1.Text = oldAdminPass
        Me.tbPass2.Text = slBase.defs.gAccessRights.GetPassword(AccessLevel.modif)
        Me.tbPass3.Text = slBase.defs.gAccessRights.GetPassword(AccessLevel.creation)
        Me.tbPass4.Text = slBase.defs.gAccessRights.GetPassword(AccessLevel.formation)
    End Sub


    '*******************************************
    Private Sub SaveAccessRights()
        Dim aidx As AccessLevel
        Dim ProcExec As New Syvoza.slConnect.cProcExec("StoreAccess")

        ' The admin level is stored with MaxRightsValue rather than with its entry in RightsTable.
        ProcExec.AddParam("level", AccessLevel.admin)
        ' The password parameter is declared with size 8.
        ProcExec.AddParam("password", CType(slBase.defs.gAccessRights.PassTable(AccessLevel.admin), String), 8, ParameterDirection.Input)
        ProcExec.AddParam("rights", slBase.defs.gAccessRights.MaxRightsValue)
        ProcExec.Exec()
        aidx = AccessLevel.modif
        Do
            ' The same procedure call is reused for each level, with only the parameter values
            ' replaced between Exec calls.
            ProcExec.ChangeParamValue("level", aidx)
            ProcExec.ChangeParamValue("password", (CType(slBase.defs.gAccessRights.PassTable(aidx), String)))
            ProcExec.ChangeParamValue("rights", slBase.defs.gAccessRights.RightsTable(aidx))
            ProcExec.Exec()
            aidx += 1
        Loop Until aidx > AccessLevel.formation
        ProcExec.Dispose()
        ProcExec = Nothing
    End Sub

    '*******************************************
    Private Sub SaveData()
        Dim aidx As AccessLevel
        Dim ridx As Integer

        ' All four levels need a password. Otherwise a message is shown and DialogResult becomes
        ' None, which keeps the form open.
        If Me.tbPass1.Text.Length = 0 Or Me.tbPass2.Text.Length = 0 Or _
          Me.tbPass3.Text.Length = 0 Or Me.tbPass4.Text.Length = 0 Then
            SyvozaMessage.Show(My.Resources.ErrorVousDevezEntrerUnMotDePassePourTousLesNiveauxDUtilisation, My.Resources.TitleGestionDesAcces, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.None
            Return
        End If
        ' The comparison ignores case, so "Abc" on one level and "abc" on another counts as a
        ' duplicate and is rejected.
        If Me.tbPass1.Text.ToLower = Me.tbPass2.Text.ToLower _
           Or Me.tbPass1.Text.ToLower = Me.tbPass3.Text.ToLower _
           Or Me.tbPass1.Text.ToLower = Me.tbPass4.Text.ToLower _
           Or Me.tbPass2.Text.ToLower = Me.tbPass3.Text.ToLower _
           Or Me.tbPass2.Text.ToLower = Me.tbPass4.Text.ToLower _
           Or Me.tbPass3.Text.ToLower = Me.tbPass4.Text.ToLower Then
            SyvozaMessage.Show(My.Resources.ErrorVousDevezEntrerDesMotsDePasseDifferentsPourChaqueNiveau, My.Resources.TitleGestionDesAcces, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.None
            Return
        End If

        ' This check is case sensitive, so changing only the letter case of the level 1 password
        ' still asks for confirmation.
        If Me.oldAdminPass <> Me.tbPass1.Text Then
            Using dlg As New frmEnterName
                dlg.SetDescription(My.Resources.TxtVeuillezConfirmerLeMotDePasseDeNiveau1)
                dlg.HideEntry = True
                ' Cancelling the confirmation leaves the dialog open and saves nothing.
                If dlg.ShowDialog(My.Resources.TitleChangementDeMotDePasse) = Windows.Forms.DialogResult.Cancel Then
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Return
                Else
                    ' The confirmed text must match the new level 1 password exactly.
                    If dlg.Result <> Me.tbPass1.Text Then
                        SyvozaMessage.Show(My.Resources.ErrorLeMotDePasseDeNiveau1NeCorrespondPasACeluiEntrePour, My.Resources.TitleGestionDesAcces, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.DialogResult = Windows.Forms.DialogResult.None
                        Return
                    End If
                End If
            End Using
        End If

        aidx = AccessLevel.admin
        Do
            For ridx = 1 To fgAccess.Rows.Count - 1
                ' Each checked cell becomes a granted right for that level and access id.
                slBase.defs.gAccessRights.SetAccess(aidx, CType(fgAccess.Item(ridx, colDef.id), UserAccess), CBool(fgAccess.Item(ridx, aidx)))
            Next
            aidx += 1
        Loop Until aidx > AccessLevel.formation

        slBase.defs.gAccessRights.ChangePassword(AccessLevel.admin, Me.tbPass1.Text)
        slBase.defs.gAccessRights.ChangePassword(AccessLevel.modif, Me.tbPass2.Text)
        slBase.defs.gAccessRights.ChangePassword(AccessLevel.creation, Me.tbPass3.Text)
        slBase.defs.gAccessRights.ChangePassword(AccessLevel.formation, Me.tbPass4.Text)

        ' Persists only after the in-memory tables hold the new rights and passwords.
        SaveAccessRights()
    End Sub

    '*******************************************
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        SaveData()

    End Sub

    '*******************************************
    Private Sub frmAccess_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F8 Then
            If btOK.Enabled = True AndAlso btOK.Visible = True Then
                ' DialogResult is set to OK before saving. SaveData sets it back to None if a
                ' check fails, so the form only closes on success.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Call SaveData()
            End If
        End If
    End Sub


End Class

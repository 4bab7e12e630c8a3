' Generates internal invoices or credit notes in bulk for deliveries between stores. ShowDialog
' asks for one store and then for a set of partner stores, and stores the bill type in form
' fields. For an invoice (BLI) the single store is the sender and the partners are recipients; for
' a credit note the roles are reversed. Process walks the partner stores and sets idCurrentDest
' before each Fill, so that the BeforeFill handler can build its filter from idOrig and
' idCurrentDest. It then creates and prints one document per store that has matching delivery
' notes.
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports C1.Win.C1Input
Imports C1.Data
Public Class frmAutoFactInterne

    ''' <summary>
    ''' The single store chosen in ShowDialog: the sender for BLI, the recipient otherwise.
    ''' </summary>
    Private idOrig As Integer
    ''' <summary>
    ''' The partner store being processed; it must be set before each Fill.
    ''' </summary>
    Private idCurrentDest As Integer
    Private typeBonFinal As TypeFact

    ''' <summary>
    ''' Returns Abort if either store selection is cancelled, so the form is never shown without
    ''' both sides chosen.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal typeBon As TypeFact) As Windows.Forms.DialogResult
        typeBonFinal = typeBon
        If typeBon = TypeFact.BLI Then
            Dim lTitle As String = Nothing

            idOrig = gGlobalOptions.IdDepot
            If Not gMagSelector.SelectOneElem(lTitle, idOrig, "Magasin expéditeur") Then
                Return Windows.Forms.DialogResult.Abort
            End If
            lblExpT.Text = lTitle
            If Not gMagSelector.SelectMultiElem("Magasins destinataires", idOrig) Then
                Return Windows.Forms.DialogResult.Abort
            End If
            lblDestT.Text = gMagSelector.Title
            tTip.SetToolTip(lblDestT, lblDestT.Text)
        Else
            Dim lTitle As String = Nothing

            idOrig = gGlobalOptions.IdDepot
            If Not gMagSelector.SelectOneElem(lTitle, idOrig, "Magasin destinataire") Then
                Return Windows.Forms.DialogResult.Abort
            End If
            lblDestT.Text = lTitle
            If Not gMagSelector.SelectMultiElem("Magasins expéditeurs", idOrig) Then
                Return Windows.Forms.DialogResult.Abort
            End If
            lblExpT.Text = gMagSelector.Title
            tTip.SetToolTip(lblExpT, lblExpT.Text)
        End If
        dtpDate.Value = Now

        ' Only BLI and AvoirI set a title and an icon; any other type leaves the designer
        ' defaults.
        Select Case typeBonFinal
            Case TypeFact.BLI
                Text = "Facturation automatique"
                SetIcon(My.Resources.Fact_Int_16)
            Case TypeFact.AvoirI
                Text = "Avoirs automatiques"
                SetIcon(My.Resources.Avoir_Int_16)
        End Select

        Return MyBase.ShowDialog()
    End Function

    Private Sub Process()
        Dim dv As C1DataView
        Dim i, j As Integer
        Dim bonList As New List(Of Integer)

        Cursor = Cursors.WaitCursor
        tbLog.Clear()
        ucDateSel.Store()
        ' The partner stores from the multi-selection made in ShowDialog.
        dv = gMagSelector.SelectedElemList()
        For i = 0 To gMagSelector.SelectedElemCount - 1
            ' Pumps UI messages between stores so log lines appear while a long run is in
            ' progress.
            Application.DoEvents()
            idCurrentDest = CInt(dv(i)("id"))
            DSRechBLInterne.Clear()
            DSRechBLInterne.Fill()
            ' A store with no matching notes is logged and skipped, and no document is created for
            ' it.
            If dvLivrInterne.Count = 0 Then
                AddLog(String.Format("Magasin {0}: aucun bon trouvé", dv(i)("raison_sociale")))
            Else
                ' The list is reused for each store, so it must be cleared to avoid carrying over
                ' ids from the previous store.
                bonList.Clear()
                For j = 0 To dvLivrInterne.Count - 1
                    bonList.Add(CInt(dvLivrInterne(j)("id")))
                Next
                Dim fact As cCreateFactInterne
                fact = New cCreateFactInterne(idOrig, idCurrentDest, bonList)
                ' The percentage field is passed multiplied by 100, so 2.5 becomes 250.
                If fact.Create(typeBonFinal, CDate(dtpDate.Value), True, CDbl(tbPTP.Value) * 100) Then
                    AddLog(fact.Trace)
                    fact.Print(CInt(tbNbrPrint.Value))
                Else
                    AddLog(String.Format("Magasin {0}: Erreur de création du bon", dv(i)("raison_sociale")))
                End If
            End If
        Next
        Cursor = Cursors.Default
    End Sub

    Private Sub AddLog(ByVal txt As String)
        tbLog.AppendText(txt)
        tbLog.AppendText(ControlChars.CrLf)
        tbLog.ScrollToCaret()
    End Sub

    Private Sub DSRechBLInterne_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRechBLInterne.BeforeFill

        ' Livraisons Internes
        If typeBonFinal = TypeFact.BLI Then
            ' For BLI the notes must come from the origin store (idMag) and go to the current
            ' store (idDest); the else branch swaps the two.
            e.Filter.Add(New C1.Data.FilterCondition(DSRechBLInterne, dvLivrInterne.TableViewName, "idDest=" & CStr(idCurrentDest)))
            e.Filter.Add(New C1.Data.FilterCondition(DSRechBLInterne, dvLivrInterne.TableViewName, "idMag=" & CStr(idOrig)))
        Else
            e.Filter.Add(New C1.Data.FilterCondition(DSRechBLInterne, dvLivrInterne.TableViewName, "idDest=" & CStr(idOrig)))
            e.Filter.Add(New C1.Data.FilterCondition(DSRechBLInterne, dvLivrInterne.TableViewName, "idMag=" & CStr(idCurrentDest)))
        End If
        ' Only notes that have no invoice yet, that are marked pointe = 1 and that are internal
        ' deliveries qualify.
        e.Filter.Add(New C1.Data.FilterCondition(DSRechBLInterne, dvLivrInterne.TableViewName, "idFact IS NULL"))
        e.Filter.Add(New C1.Data.FilterCondition(DSRechBLInterne, dvLivrInterne.TableViewName, "pointe = 1"))
        e.Filter.Add(New C1.Data.FilterCondition(DSRechBLInterne, dvLivrInterne.TableViewName, "type=" & CStr(CInt(TypeBonLivraison.LivraisonInterne))))
    End Sub

    Private Sub btStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btStart.Click
        Process()
    End Sub

    ''' <summary>
    ''' Values are stored as strings and read back by LoadDialogOptions.
    ''' </summary>
    Protected Overrides Sub SaveDialogOptions()
        gDialogOptMgr.SetOption(Me, "nbrPrint", CStr(CInt(tbNbrPrint.Value)))
        gDialogOptMgr.SetOption(Me, "tp", CStr(CDbl(tbPTP.Value)))
    End Sub

    Protected Overrides Sub LoadDialogOptions()
        ' Defaults to one printed copy and a percentage of 0 when nothing has been saved.
        tbNbrPrint.Value = CInt(gDialogOptMgr.GetOption(Me, "nbrPrint", "1"))
        tbPTP.Value = CDbl(gDialogOptMgr.GetOption(Me, "tp", "0"))
    End Sub

End Class

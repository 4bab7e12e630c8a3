''' <summary>
''' Wizard page for a partial import: the user ticks data categories and picks a date range, and the
''' page turns those choices into the import manager's list of import classes. Initialize and the
''' two CheckedChanged handlers keep the Bons and Stats sub-option groups enabled only while their
''' parent box is ticked. OnShow sets the Stocks box from commonFunc.StockCtlExists each time the
''' page is shown. OnNext rebuilds defs.importMgr.importClassSelection from the boxes, then either
''' shows a message and returns Nothing or stores the dates and partial flag and returns
''' "frmImporting".
''' </summary>
Public Class frmImportPartial

    Public Overrides Function Initialize() As Boolean
        ucDateRange.SetMonthSelector()
        ' Both groups start disabled to match their unticked parent boxes, because the handlers
        ' only react to later changes.
        gbBons.Enabled = False
        gbStats.Enabled = False
    End Function
    Public Overrides Function OnShow() As Boolean
        ' Runs on every show, so any manual change to the Stocks box is overwritten when the page
        ' is shown again.
        chkStocks.Checked = commonFunc.StockCtlExists
    End Function

    Public Overrides Function OnNext() As String
        ' Cleared first so moving back and then forward again does not pile up duplicate entries
        ' from an earlier pass.
        defs.importMgr.importClassSelection.Clear()
        ' One box adds all seven stock-related classes, in the order written here.
        If chkStocks.Checked Then
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportCategorie", "Catégories"))
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportMagasin", "Magasins"))
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportFournisseur", "Fournisseurs"))
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportClient", "Clients"))
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportModele", "Modèles"))
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportArticle", "Articles"))
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportStock", "Stocks"))
        End If
        ' Sub-boxes are read only when the parent is ticked. For example, with chkBons off, a
        ' ticked chkBC adds nothing; with chkBons, chkBC and chkFactures on, the list gains
        ' cImportBC and then cImportFacture.
        If chkBons.Checked Then
            If chkBC.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportBC", "Bons de commande"))
            End If
            If chkBL.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportBL", "BL_BR"))
            End If
            If chkBLInternes.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportBLInterne", "BL_BR Internes"))
            End If
            If chkFactures.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportFacture", "Factures"))
            End If
            If chkFacturesInternes.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportFactureInterne", "Factures internes"))
            End If
            If chkBCClient.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportBCClient", "Bons de commande client"))
            End If
            If chkBLClient.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportBLClient", "BL_BR client"))
            End If
            If chkFactClient.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportFactureClient", "Factures client"))
            End If
        End If
        If chkRemise.Checked Then
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportMsgRemise", "Mess. Remise"))
        End If
        If chkAlarms.Checked Then
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportAlarm", "Alarmes"))
        End If
        If chkCaisses.Checked Then
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportCaisse", "Caisses"))
        End If
        If chkDepenses.Checked Then
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportDepense", "Depenses"))
        End If
        ' Same rule as the Bons group: the four stat sub-boxes count only while chkStats is
        ' ticked.
        If chkStats.Checked Then
            If chkStatAchats.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportStatAchat", "Stat Achat"))
            End If
            If chkStatVente.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportStatVente", "Stat Vente"))
            End If
            If chkStatVendeur.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportStatVendeur", "Stat Vendeurs"))
            End If
            If chkStatMag.Checked Then
                defs.importMgr.importClassSelection.Add(New cImportListItem("cImportStatMag", "Stat Magasins"))
            End If
        End If
        If chkTraces.Checked Then
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportTrace", "Traces"))
        End If
        If chkObjectifs.Checked Then
            defs.importMgr.importClassSelection.Add(New cImportListItem("cImportObjectif", "Objectifs"))
        End If

        ' If nothing was selected, the page returns Nothing instead of a page name, and the
        ' manager's dates and partial flag are left unchanged.
        If defs.importMgr.importClassSelection.Count() = 0 Then
            slBase.SyvozaMessage.Show("Sélectionnez au moins 1 composant", "Import")
            OnNext = Nothing
        Else
            ' The dates come from ucDateRange's StartDate and EndDate, passed through the
            ' slTools.cTools helpers, and are stored only when at least one class was selected.
            defs.importMgr.dateStart = slTools.cTools.FirstDayOfMonth(ucDateRange.StartDate)
            defs.importMgr.dateStop = slTools.cTools.LastDayOfMonth(ucDateRange.EndDate)
            defs.importMgr.isPartial = True
            OnNext = "frmImporting"
        End If
    End Function

    ''' <summary>
    ''' Keeps gbStats enabled exactly while chkStats is ticked. The sub-boxes keep their ticked
    ''' state while the group is disabled, but OnNext ignores them then.
    ''' </summary>
    Private Sub chkStats_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStats.CheckedChanged
        If chkStats.Checked Then
            gbStats.Enabled = True
        Else
            gbStats.Enabled = False
        End If
    End Sub

    Private Sub chkBons_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBons.CheckedChanged
        If chkBons.Checked Then
            gbBons.Enabled = True
        Else
            gbBons.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Empty handler: toggling the Stocks box has no immediate effect, and its state is read only
    ''' in OnNext.
    ''' </summary>
    Private Sub chkStocks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStocks.CheckedChanged
    End Sub
End Class

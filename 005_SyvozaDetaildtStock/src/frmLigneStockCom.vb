' Shows the stock currently on order for one model as a modal dialog. ShowDialog loads the list
' control for the model and the delivery filter, sets the bon mode, title and display modes, then
' opens the form. Selecting a grid element refreshes the article detail pane.
Imports Syvoza.slBase
Imports Syvoza.slStVt

Imports Syvoza.slBons

Public Class frmLigneStockCom
    Inherits frmLigComDetail

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overloads Function ShowDialog(ByVal idMod As Integer, ByVal filterLiv As Boolean) As System.Windows.Forms.DialogResult
        Dim isCTL As Boolean
        SetIcon(My.Resources.Stock_Com_16)

        ucBon = ucCTLStockCom1

        btModifier.Visible = False
        ' Minus one means no single bon is shown; the model id drives the content.
        Me.idBon = -1
        Me.idMod = idMod
        Me.HelpIndex = slBase.HelpPage.DetailCdeClients

        ucCTLStockCom1.SetData(idMod, filterLiv)

        ucCTLStockCom1.SetModeBon(typeDeBon)

        ucCTLStockCom1.RefreshCtrl(isCTL)

        ucDetArtBon1.SetMode(typeDeBon)

        cbDisplayType.DisplayMember = "Value"
        cbDisplayType.ValueMember = "ID"

        ' Only purchase, rental and sale types are accepted; any other type throws before the form
        ' opens.
        Select Case typeDeBon
            Case slBase.TypeBon.Achat, slBase.TypeBon.Location, slBase.TypeBon.Vente
                windowsTitle = slBase.Utils.Translate("Détail stock en commande. ")
                cbDisplayType.DataSource = defs.extendedDisplayModes

            Case Else
                Throw New slBase.Utils.SyvozaException(String.Format(slBase.Utils.Translate("Type de bon {0} ({1}) non traité"), typeDeBon, typeDeBon))
        End Select

        Me.Text = windowsTitle

        ucDetArtBon1.SetModelData(idMod)

        ucCTLStockCom1.SelectFirstCell()

        Return MyBase.ShowDialog()
    End Function


    ''' <summary>
    ''' Forwards the selected grid element to the article detail pane.
    ''' </summary>
    Protected Overrides Sub SetDataSelection(ByVal elem As gridElem)
        ucDetArtBon1.RefreshData(elem)
    End Sub
End Class

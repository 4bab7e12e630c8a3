' Records a supplier invoice from the bon in rowsBon(0). VAT is summed per rate, a closing dialog
' returns the invoice id, and that id is written back to the bon row. idFact is shared state:
' PrintBon and WriteLog read it, so they depend on ProcessSaveFacture having run first.
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect

Public Class frmSaisieFact

    Private idFact As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns False when the closing dialog leaves a negative id. The remise field is a
    ''' percentage, so 5 is passed as 0.05.
    ''' </summary>
    Protected Overrides Function ProcessSaveFacture() As Boolean
        ProcessTVA()
        Using frm As New frmFinSaisieFact
            frm.ShowDialog(Me.tbNum.Text, TypeFact.cFacture, CType(lblTotal.Value, Double), CType(tbRemise.Value, Double) / 100, CType(dtpDate.Value, Date).ToShortDateString, -1)
            idFact = frm.idFact
        End Using
        If idFact < 0 Then Return False

        CType(rowsBon(0), C1.Data.C1DataRow)("idFact") = idFact
        Return True
    End Function

    Private Sub ProcessTVA()

        ' The table is reset first so sums from an earlier bon are not carried over. Each detail
        ' line then adds prixAchat × quantite × rate under its own rate key; for example, 10 × 3 ×
        ' 0.2 adds 6.
        slCommun.Utils.InitHashTVA()

        Dim row As C1.Data.C1DataRow
        row = CType(rowsBon(0), C1.Data.C1DataRow)

        Dim rowDetails() As C1.Data.C1DataRow
        rowDetails = row.GetChildRows()


        Dim tva As Double
        Dim tauxTVA As Double

        For Each rowDetail As C1.Data.C1DataRow In rowDetails
            tauxTVA = CType(rowDetail("_txTVA"), Double)
            tva = CType(rowDetail("prixAchat"), Double) * CType(rowDetail("quantite"), Double) * tauxTVA
            slCommun.defs.TVATable(tauxTVA) = CType(slCommun.defs.TVATable(tauxTVA), Double) + tva
        Next

    End Sub


    Protected Overrides Sub PrintBon()
        Using frm As New frmDetailFA
            frm.ShowDialog(idFact, slBaseGrid.defs.AutoPrintMode.AutoPrint)
        End Using
    End Sub

    Protected Overrides Sub WriteLog()
        Dim rowBon As C1.Data.C1DataRow = CType(rowsBon(0), C1.Data.C1DataRow)

        slCommun.Utils.LogOperation( _
            CType(rowBon("idMag"), Integer), _
            String.Format("Création facture N°{0} ({1})", tbNum.Text, cbFourn.Text), _
            CType(lblTotal.Value, Double), CType(lblQtt.Value, Integer), TypeOperation.cSaisieFact, idFact, True, True)


    End Sub


End Class

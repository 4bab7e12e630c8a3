' Turns a set of internal delivery slips into one internal invoice or credit note. The constructor
' builds a filter from the slip ids and sets up the dataset and view. Create loads the matching
' slips and sums their HT, per-rate VAT and piece counts, then gets the recipient's terms from
' cCalcFact. It inserts the invoice with AddFact and attaches each slip to it through UpdateBL,
' all in one transaction. Display and Print use the idFact stored by Create, so they do nothing
' until Create has succeeded.
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect
Imports Syvoza.slBaseGrid
Imports System.Windows.Forms

Friend Class cCreateFactInterne
    Private idMag As Integer
    Private idDest As Integer
    Private bliFilter As String = ""
    Private DSFactBLInterne As New C1.Data.C1DataSet
    Private dvListBLInterne As New C1.Data.C1DataView
    Private idFact As Integer
    Private typeBonFinal As TypeFact
    Private _trace As String
    ReadOnly Property Trace() As String
        Get
            Return _trace
        End Get
    End Property
    Public Sub New(ByVal idMag As Integer, ByVal idDest As Integer, ByVal lstBLI As List(Of Integer))
        Me.idMag = idMag
        Me.idDest = idDest
        Dim idBL As Integer
        ' Each slip id becomes an idLivr=<id> term, with " or " as the separator, so the filter
        ' selects any of the listed slips.
        Dim bliSep As New cStringSeparator(" or ")
        For Each idBL In lstBLI
            bliSep.AddElementFormat("idLivr={0}", idBL)
        Next
        bliFilter = bliSep.Build()
        With DSFactBLInterne
            .DataLibrary = "slDataLibrary"
            .DataSetDef = "DSFactBLInterne"
            .FillOnRequest = False
            .Locale = New System.Globalization.CultureInfo("fr-FR")
            .Name = "DSFactBLInterne"
            .SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        End With
        With dvListBLInterne
            .AllowAddNew = False
            .AllowDelete = False
            .DataSet = DSFactBLInterne
            .ReadOnly = True
            .TableName = ""
            .TableViewName = "ListeBLInterne"
        End With

    End Sub
    Public Function Create(ByVal typeBonfinal As TypeFact, ByVal dateFact As Date, ByVal autoValidate As Boolean, ByVal tp As Double) As Boolean
        Dim numFact As String = ""
        Dim res As Boolean
        Dim i As Integer
        Dim montantHT As Double = 0
        Dim montantTTC As Double = 0
        Dim nbrPieces As Integer = 0
        Me.typeBonFinal = typeBonfinal
        '----- Récupérer la liste des BLI
        '----- Simuler le FillData avec la condition d'origine
        DSFactBLInterne.Fill(New C1.Data.FilterCondition(DSFactBLInterne, dvListBLInterne.TableViewName, bliFilter), False)
        ' Called before accumulating into TVATable, and again when the recipient has no VAT, so
        ' that in that case the per-rate totals taken from the slips are discarded.
        InitHashTVA()
        For i = 0 To dvListBLInterne.Count - 1
            With dvListBLInterne(i)
                ' A nonzero totAtypique replaces the row's HT amount and adds no VAT. Otherwise
                ' the VAT is keyed by its rate as a fraction: txTVA 20 goes under key 0.2.
                If CDbl(.Item("totAtypique")) = 0 Then
                    Dim pTVA As Double = CDbl(.Item("txTVA")) / 100
                    TVATable(pTVA) = CDbl(TVATable(pTVA)) + CDbl(.Item("montantTVA"))
                    montantHT += CDbl(.Item("montantHT"))
                Else
                    montantHT += CDbl(.Item("totAtypique"))
                End If
                nbrPieces += CInt(.Item("quantite"))
                If CStr(.Item("obs")).Length <> 0 Then
                    numFact += (CStr(.Item("obs")) & vbCrLf)
                End If
            End With
        Next
        Dim calcInterne As New cCalcFact(idDest, montantHT, nbrPieces)
        If Not calcInterne.HasTVA Then
            InitHashTVA()
        End If


        ' Without autoValidate, montantTTC stays 0 and numBon stays -1, so the invoice is saved
        ' with no amount and no number.
        If autoValidate Then
            Dim montantTVA As Double = 0
            ' Discounts compound, then the levy tp is applied: HT 1000 with remise 5, escompte 2
            ' and tp 1 gives 1000 × 0.95 × 0.98 × 1.01 = 940.31.
            montantTTC = montantHT * (1 - calcInterne.PRemise / 100)
            montantTTC = montantTTC * (1 - calcInterne.PEscompte / 100)
            montantTTC = montantTTC * (1 + tp / 100)
            If calcInterne.HasTVA Then

                ' Each rate's VAT total goes through the same three factors. Their sum is rounded
                ' to cents once, not per rate.
                For Each pTVA As Double In TVATable.Values
                    montantTVA += pTVA * (1 - calcInterne.PRemise / 100) * (1 - calcInterne.PEscompte / 100) * (1 + tp / 100)
                Next
            End If
            montantTTC += Math.Round(montantTVA, 2)
            ' Only an internal invoice carries transport, charged at its own VAT rate.
            If typeBonfinal = TypeFact.FactInterne Then
                montantTTC += calcInterne.Transport * (1 + calcInterne.PTVATransport / 100)
            End If

        End If
        Try
            gTxMgr.StartTransaction()
            Dim numBon As Integer = -1
            If autoValidate Then
                ' Internal invoices are numbered in the series of idMag; the other type is
                ' numbered in the series of the recipient.
                If typeBonfinal = TypeFact.FactInterne Then
                    numBon = CalculateNumBon(TypeNumerotationBon.intFact, idMag)
                Else
                    numBon = CalculateNumBon(TypeNumerotationBon.intFact, idDest)
                End If

            End If
            Using pe As New cProcExec("AddFact")
                pe.AddParam("type", typeBonfinal)
                pe.AddParam("numero", CStr(numBon))
                pe.AddParam("date", dateFact.ToShortDateString)
                pe.AddParam("montant", montantTTC)
                pe.AddParam("montantht", montantHT)
                pe.AddParam("ech", 0)
                Dim pc As Integer = 0
                Dim kvp As DictionaryEntry
                ' TVATable entries fill tva1, tva2 and so on in enumeration order, and the loop
                ' below pads the remaining slots up to tva5 with zero.
                For Each kvp In TVATable
                    pc += 1
                    pe.AddParam("tva" & pc, kvp.Value)
                Next
                Do While pc < 5
                    pc += 1
                    pe.AddParam("tva" & pc, 0)
                Loop
                pe.AddParam("remise", calcInterne.PRemise)
                pe.AddParam("escompte", calcInterne.PEscompte)


                pe.AddParam("taxePara", tp)
                If typeBonfinal = TypeFact.FactInterne Then
                    pe.AddParam("transportHT", calcInterne.Transport)
                Else
                    pe.AddParam("transportHT", 0)
                End If
                ' The transport VAT rate is sent even when transportHT is 0.
                pe.AddParam("transportTVA", calcInterne.PTVATransport)
                pe.AddParam("tvaFixe", 0)
                pe.AddParam("id", 0, ParameterDirection.Output)

                pe.Exec()
                idFact = pe.IntParamValue("id")
            End Using
            ' One command is reused for every slip, with only idBL changed per row. Each slip gets
            ' the new idFact and an empty number.
            Using p As New cProcExec("UpdateBL")
                p.AddParam("idBL", 0)
                p.AddParam("idFact", idFact)
                p.AddParam("num", "")
                For i = 0 To dvListBLInterne.Count - 1
                    p.ChangeParamValue("idBL", dvListBLInterne(i).Item("idLivr"))
                    p.Exec()
                Next
            End Using
            If autoValidate Then                '----- Gestion du log d'enregistrement de l'opération
                Dim txtType As String
                If typeBonfinal = TypeFact.FactInterne Then
                    txtType = My.Resources.TxtFactureInterne
                Else
                    txtType = My.Resources.TxtAvoirInterne
                End If
                ' The recipient's display name comes from the global selector, for the log text.
                Dim destName As String = DirectCast(gMagSelector, cBaseElemSel).ElemName(idDest)
                _trace = String.Format("Création {0} N°{1} ({2})", txtType, numBon, destName)
                ' The log receives the text before the amount is appended. _trace then gains the
                ' total formatted as currency.
                LogOperation(idMag, Trace, montantTTC, nbrPieces, TypeOperation.BonLivraison, idFact, False, False)
                _trace &= String.Format(" - {0:c}", montantTTC)
            End If


            ' res becomes True only after the commit. Any failure rolls back both the invoice
            ' insert and the slip updates, then rethrows wrapped, so Create never returns False.
            gTxMgr.CommitTransaction()
            res = True
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            Throw New slBase.Utils.SyvozaException("Erreur de pré-sauvegarde de la piece", ex)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Returns False when no invoice has been created or when the detail dialog is not closed with
    ''' OK.
    ''' </summary>
    Public Function Display() As Boolean
        If idFact > 0 Then
            Using frm As New frmDetailFA
                If frm.ShowDialog(idFact, AutoPrintMode.None) = DialogResult.OK Then
                    Return True
                End If
            End Using
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens the invoice detail in automatic print mode after setting the number of copies; it does
    ''' nothing if Create has not stored an invoice id.
    ''' </summary>
    Public Sub Print(ByVal nbr As Integer)
        If idFact > 0 Then
            Using frm As New frmDetailFA
                DirectCast(frm, frmBaseGrid).NbrPrint = nbr
                frm.ShowDialog(idFact, AutoPrintMode.Auto)
            End Using
        End If
    End Sub
End Class

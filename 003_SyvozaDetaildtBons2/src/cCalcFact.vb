' Fetches a recipient's billing terms through the GetFactTalonInfo stored procedure and keeps them
' for computing invoice totals. The constructor does all the work: it sends the recipient id,
' reads back remise, escompte, VAT type and transport settings as output parameters, and derives
' the transport amount from the invoice HT total and piece count. The properties only return the
' stored values.
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports Syvoza.slConnect

Public Class cCalcFact
    Private _transport As Double = 0
    Private _tvaTransport As Double = 19.6
    Private _escompte As Double = 0
    Private _remise As Double = 0
    Private _typeTVA As TypeTVA
    Friend ReadOnly Property Transport() As Double
        Get
            Return _transport
        End Get
    End Property
    Friend ReadOnly Property PTVATransport() As Double
        Get
            Return _tvaTransport
        End Get
    End Property
    Friend ReadOnly Property PEscompte() As Double
        Get
            Return _escompte
        End Get
    End Property
    Friend ReadOnly Property PRemise() As Double
        Get
            Return _remise
        End Get
    End Property
    ''' <summary>
    ''' False only when the procedure reports the AucuneTVA type; callers then drop the per-rate VAT
    ''' amounts.
    ''' </summary>
    Friend ReadOnly Property HasTVA() As Boolean
        Get
            Return _typeTVA <> TypeTVA.AucuneTVA
        End Get
    End Property
    Sub New(ByVal idDest As Integer, ByVal montantHT As Double, ByVal nbrPieces As Integer)
        Using pExec As New cProcExec("GetFactTalonInfo")
            pExec.AddParam("idDest", idDest)

            pExec.AddParam("pRemise", Decimal.Zero, ParameterDirection.Output)
            pExec.AddParam("pEscompte", Decimal.Zero, ParameterDirection.Output)
            pExec.AddParam("typeTVA", 0, ParameterDirection.Output)

            pExec.AddParam("transportMontant", Decimal.Zero, ParameterDirection.Output)
            pExec.AddParam("transportPTotal", Decimal.Zero, ParameterDirection.Output)
            pExec.AddParam("transportMontantPiece", Decimal.Zero, ParameterDirection.Output)
            pExec.AddParam("transportTVA", Decimal.Zero, ParameterDirection.Output)

            pExec.Exec()

            _remise = pExec.DblParamValue("pRemise")
            _escompte = pExec.DblParamValue("pescompte")
            _typeTVA = pExec.IntParamValue("typeTVA")

            _tvaTransport = pExec.DblParamValue("transportTVA")

            ' Transport is a fixed amount, plus a percentage of the HT total, plus a charge per
            ' piece; e.g. 10 + 2 × 500 / 100 + 0.5 × 20 = 30.
            _transport = pExec.DblParamValue("transportMontant") + pExec.DblParamValue("transportPTotal") * montantHT / 100 + pExec.DblParamValue("transportMontantPiece") * nbrPieces
        End Using
    End Sub

End Class

''' <summary>Vendeurs : types des pointages et fusion de deux vendeurs.</summary>
Public Class cVendeurMgr
    ''' <summary>Pointage.evtType ; la pointeuse et son détail l'écrivent de deux façons.</summary>
    Public Enum typePointage
        tpNone = 0
        tpPointe = 1
        tpDisconnected = 2
        PauseDebut = 3
        Debut = tpPointe
        Fin = tpDisconnected
    End Enum

    ''' <summary>
    ''' Reporte sur idDest les ventes, statistiques et pointages de idSrc, puis désactive idSrc, en une
    ''' transaction.
    ''' </summary>
    Public Shared Sub MergeVendeurs(ByVal idSrc As Integer, ByVal idDest As Integer)
        gTxMgr.StartTransaction()
        Try
            ExecSimpleProc("MergeVendeurs", "idSrc", idSrc, "idDest", idDest)
            gTxMgr.CommitTransaction()
        Catch
            gTxMgr.RollbackTransaction()
            Throw
        End Try
    End Sub
End Class

''' <summary>Accès communs des bons : listes, numérotation, journal, et les arguments des événements de frmOperations.</summary>
Public Module defs
    ''' <summary>Table (id, nom) d'une requête paramétrée, pour les listes déroulantes.</summary>
    Friend Function LoadTable(ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
        Dim t As New DataTable
        Using c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
            For i As Integer = 0 To args.Length - 1
                c.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            Using da As New SqlDataAdapter(c)
                da.Fill(t)
            End Using
        End Using
        Return t
    End Function

    ''' <summary>Fournisseurs (type 1) ou magasins (type 2) dans une liste déroulante.</summary>
    Friend Sub FillFournMag(ByVal cb As ComboBox, ByVal type As Integer)
        cb.DisplayMember = "nom"
        cb.ValueMember = "id"
        cb.DataSource = LoadTable("SELECT id, raison_sociale AS nom FROM FournMag WHERE type = @p0 AND id <> 0 ORDER BY raison_sociale", type)
    End Sub

    Friend Function ExecScalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
            For i As Integer = 0 To args.Length - 1
                c.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Numéro suivant du compteur type du magasin idSrc.</summary>
    Friend Function NextNumBon(ByVal type As TypeNumerotationBon, ByVal idSrc As Integer) As Integer
        Using cp As New cProcExec("CalculateNumBon")
            cp.AddParam("type", CInt(type))
            cp.AddParam("idSrc", idSrc)
            cp.AddParam("numero", 0, ParameterDirection.Output)
            cp.Exec()
            Return cp.IntParamValue("numero")
        End Using
    End Function

    ''' <summary>Ligne du journal des opérations (frmOperations).</summary>
    Friend Sub AddLog(ByVal idMag As Integer, ByVal operation As String, ByVal montant As Double, ByVal quantite As Integer, ByVal typeOp As TypeOperation, ByVal idInterne As Integer)
        Using cp As New cProcExec("AddLog")
            cp.AddParam("idMag", idMag)
            cp.AddParam("operation", operation)
            cp.AddParam("montant", CDec(montant))
            cp.AddParam("quantite", quantite)
            cp.AddParam("typeOp", CInt(typeOp))
            cp.AddParam("idInterne", idInterne)
            cp.Exec()
        End Using
    End Sub

    ''' <summary>Supprime un bon de livraison (DeleteBL) ou une commande (DeleteBC).</summary>
    Friend Sub DeleteBon(ByVal proc As String, ByVal id As Integer)
        Using cp As New cProcExec(proc)
            cp.AddParam("idBon", id)
            cp.Exec()
        End Using
    End Sub
End Module

Public Class ShowBonClientEventArgs
    Inherits EventArgs
    Public Property TypeOp As TypeOperation
    Public Property IdBon As Integer
End Class

Public Class ShowFactureAvoirEventArgs
    Inherits EventArgs
    Public Property IdBon As Integer
    ''' <summary>Facture ou avoir libre (qtt autre que -1), qui s'ouvre dans frmDetailFALibre.</summary>
    Public Property Libre As Boolean
End Class

Public Class ShowInventEventArgs
    Inherits EventArgs
    Public Property IdInvent As Integer
End Class

''' <summary>Objets des caisses partagés par le programme, et accès à la base des fenêtres de caisse.</summary>
Public Module defs
    Public gCaisseRecap As cBaseCaisseRecap
    Public caisseBackup As cBaseCaisseBackup
    Public gArtSpecialDataMgr As cArticleSpecialMgr

    ''' <summary>Modes de règlement d'un ticket (TicketReglement.idTypeRegl).</summary>
    Public Enum TypeReglement
        Especes = 1
        Cheque = 2
        Carte = 3
        AvoirAcompte = 4
        ChequeDiffere = 5
    End Enum

    ''' <summary>Table d'une requête dont les paramètres s'appellent @p0, @p1…</summary>
    Friend Function LoadTable(ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
        Dim t As New DataTable
        Using c As SqlCommand = NewCommand(sql, args), da As New SqlDataAdapter(c)
            da.Fill(t)
        End Using
        Return t
    End Function

    Friend Function ExecScalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using c As SqlCommand = NewCommand(sql, args)
            Return c.ExecuteScalar()
        End Using
    End Function

    Private Function NewCommand(ByVal sql As String, ByVal args() As Object) As SqlCommand
        Dim c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
        For i As Integer = 0 To args.Length - 1
            c.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
        Next
        Return c
    End Function
End Module

''' <summary>Fonctions communes des cartes de fidélité.</summary>
Public Module utils
    ''' <summary>Civilité (Mr, Mme…) d'un code intitulé de CarteFidel ; "" pour 0 ou NULL.</summary>
    Public Function GetIntitule(ByVal intitule As Object) As String
        If intitule Is Nothing OrElse IsDBNull(intitule) Then Return ""
        For Each it As cListItem In listIntitules
            If it.ID = CInt(intitule) Then Return it.Value
        Next
        Return ""
    End Function

    ''' <summary>Met la carte dans la liste d'impression (FidelPrintQueue) de l'option donnée.</summary>
    Public Sub AddFidelPrint(ByVal idFidel As Object, ByVal opt As EtiqPrintOpt)
        SqlUtils.ExecSimpleProc("AddFidelPrint", "idFidel", CInt(idFidel), "opt", CInt(opt))
    End Sub

    ''' <summary>Commande sur la connexion du programme ; args alterne noms (@x) et valeurs.</summary>
    Friend Function NewCommand(ByVal sql As String, ByVal ParamArray args() As Object) As SqlCommand
        Dim c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
        For i As Integer = 0 To args.Length - 2 Step 2
            c.Parameters.AddWithValue(CStr(args(i)), If(args(i + 1), DBNull.Value))
        Next
        Return c
    End Function

    Friend Function GetTable(ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
        Dim t As New DataTable()
        Using c As SqlCommand = NewCommand(sql, args), a As New SqlDataAdapter(c)
            a.Fill(t)
        End Using
        Return t
    End Function
End Module

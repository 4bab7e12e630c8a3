Imports System.Data.SqlClient
Imports Syvoza.slConnect

''' <summary>Accès à la base des fenêtres de statistiques.</summary>
Friend Module defs
    ''' <summary>Table d'une requête dont les paramètres s'appellent @p0, @p1…</summary>
    Friend Function LoadTable(ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
        Dim t As New DataTable
        Using c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx), da As New SqlDataAdapter(c)
            For i As Integer = 0 To args.Length - 1
                c.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            da.Fill(t)
        End Using
        Return t
    End Function

    Friend Function Dbl(ByVal v As Object) As Double
        Return If(v Is Nothing OrElse IsDBNull(v), 0.0, CDbl(v))
    End Function

    ''' <summary>Libellé d'un mois : "03/2026".</summary>
    Friend Function MonthKey(ByVal d As Date) As String
        Return d.ToString("MM/yyyy")
    End Function
End Module

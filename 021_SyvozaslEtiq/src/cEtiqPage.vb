' Keeps the label page formats of the EtiqPage table in memory and writes them back, over a small
' helper module that runs parameterized SQL. cEtiqPageManager.Load rebuilds the Pages list from
' the table sorted by name. Save and Delete write to the table and then call Load, so after any
' change made through the manager the list matches the table. Db.Exec, Db.Scalar and Db.Table all
' build their command through Db.Cmd, on the connection and transaction held by gTxMgr, and take
' their parameters as flat name, value pairs.
Imports System.Data.SqlClient
Imports Syvoza.slConnect

''' <summary>Format de page d'étiquettes (mm) : taille d'une étiquette, pas, marges, lignes et colonnes, imprimante.</summary>
Public Structure cEtiqPage
    Public id As Integer
    Public pageName As String
    Public etiqWidth As Decimal
    Public etiqHeight As Decimal
    Public etiqSpaceWidth As Decimal
    Public etiqSpaceHeight As Decimal
    Public topSpace As Decimal
    Public leftSpace As Decimal
    Public nbEtiqCol As Short
    Public nbEtiqRow As Short
    Public usePrinter As Boolean
    Public printerName As String
    Public printSeparatePages As Boolean
End Structure

''' <summary>Les formats de page de la table EtiqPage.</summary>
Public Class cEtiqPageManager
    ''' <summary>
    ''' Filled only by Load. ReadOnly fixes the list instance, not its content, so a caller holding
    ''' the list sees each reload, since Load clears and refills the same list.
    ''' </summary>
    Public ReadOnly Pages As New List(Of cEtiqPage)

    Public Sub Load()
        Pages.Clear()
        For Each r As DataRow In Db.Table("SELECT * FROM EtiqPage ORDER BY nom").Rows
            ' A null printerName becomes an empty string. Every other column is converted
            ' directly, so a null in any of them makes the conversion, and therefore the load,
            ' throw.
            Pages.Add(New cEtiqPage With {.id = CInt(r("id")), .pageName = CStr(r("nom")), .etiqWidth = CDec(r("etiqWidth")), .etiqHeight = CDec(r("etiqHeight")),
                .etiqSpaceWidth = CDec(r("spaceWidth")), .etiqSpaceHeight = CDec(r("spaceHeight")), .topSpace = CDec(r("topSpace")), .leftSpace = CDec(r("leftSpace")),
                .nbEtiqCol = CShort(r("nbCol")), .nbEtiqRow = CShort(r("nbRow")), .usePrinter = CBool(r("usePrinter")), .printerName = If(IsDBNull(r("printerName")), "", CStr(r("printerName"))),
                .printSeparatePages = CBool(r("separatePages"))})
        Next
    End Sub

    Public Function GetPage(ByVal id As Integer) As cEtiqPage
        ' cEtiqPage is a structure, so an unknown id yields a default value with id 0 and empty
        ' fields rather than Nothing.
        Return Pages.FirstOrDefault(Function(p) p.id = id)
    End Function

    ''' <summary>Crée (id = 0) ou met à jour le format, puis recharge la liste.</summary>
    Public Function Save(ByVal p As cEtiqPage) As Integer
        ' The same name, value pairs serve both statements; @id is only read by the UPDATE.
        Dim args() As Object = {"@nom", p.pageName, "@w", p.etiqWidth, "@h", p.etiqHeight, "@sw", p.etiqSpaceWidth, "@sh", p.etiqSpaceHeight, "@t", p.topSpace, "@l", p.leftSpace,
                                "@c", p.nbEtiqCol, "@r", p.nbEtiqRow, "@u", p.usePrinter, "@pn", If(p.printerName, ""), "@s", p.printSeparatePages, "@id", p.id}
        If p.id = 0 Then
            ' The new identity comes back from SCOPE_IDENTITY in the same batch. It is stored in
            ' the local copy p, which is what the function returns.
            p.id = CInt(Db.Scalar("INSERT INTO EtiqPage (nom, etiqWidth, etiqHeight, spaceWidth, spaceHeight, topSpace, leftSpace, nbCol, nbRow, usePrinter, printerName, separatePages) " &
                                  "VALUES (@nom, @w, @h, @sw, @sh, @t, @l, @c, @r, @u, @pn, @s); SELECT CAST(SCOPE_IDENTITY() AS int)", args))
        Else
            Db.Exec("UPDATE EtiqPage SET nom = @nom, etiqWidth = @w, etiqHeight = @h, spaceWidth = @sw, spaceHeight = @sh, topSpace = @t, leftSpace = @l, nbCol = @c, nbRow = @r, " &
                    "usePrinter = @u, printerName = @pn, separatePages = @s WHERE id = @id", args)
        End If
        Load()
        Return p.id
    End Function

    ''' <summary>Supprime un format qu'aucun modèle n'utilise ; False sinon.</summary>
    Public Function Delete(ByVal id As Integer) As Boolean
        ' A format still referenced by any row of Etiquette is kept and False is returned. For
        ' example, a page used by two models stays until neither uses it.
        If CInt(Db.Scalar("SELECT COUNT(*) FROM Etiquette WHERE idPage = @id", "@id", id)) > 0 Then Return False
        Db.Exec("DELETE FROM EtiqPage WHERE id = @id", "@id", id)
        Load()
        Return True
    End Function
End Class

Public Module EtiqDefs
    Public gEtiqPageMgr As cEtiqPageManager
End Module

''' <summary>Requêtes paramétrées sur la connexion courante (paires nom, valeur).</summary>
Friend Module Db
    Private Function Cmd(ByVal sql As String, ByVal args() As Object) As SqlCommand
        Dim c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
        ' Pairs are read two at a time: {"@id", 5} gives one parameter, and a trailing name
        ' without a value is ignored. A Nothing value is sent as DBNull.
        For i As Integer = 0 To args.Length - 2 Step 2
            c.Parameters.AddWithValue(CStr(args(i)), If(args(i + 1), DBNull.Value))
        Next
        Return c
    End Function

    Friend Sub Exec(ByVal sql As String, ByVal ParamArray args() As Object)
        Using c As SqlCommand = Cmd(sql, args)
            c.ExecuteNonQuery()
        End Using
    End Sub

    Friend Function Scalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using c As SqlCommand = Cmd(sql, args)
            Return c.ExecuteScalar()
        End Using
    End Function

    Friend Function Table(ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
        Dim t As New DataTable
        Using c As SqlCommand = Cmd(sql, args), a As New SqlDataAdapter(c)
            a.Fill(t)
        End Using
        Return t
    End Function
End Module

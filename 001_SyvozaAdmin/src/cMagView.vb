''' <summary>
''' Keeps an editable, sorted view of (idPoste, idMag) pairs, where a pair's presence means that
''' poste may see that magasin. Init loads the rows that CanView and SetVisibility search,
''' SetVisibility adds or deletes pairs in memory, and Save writes those changes back through the
''' data set.
''' </summary>
Public Class cMagView
    Private DSMagView As C1.Data.C1DataSet = Nothing
    Private dvMagView As C1.Data.C1DataView = Nothing

    Public Sub New()
        DSMagView = New C1.Data.C1DataSet
        dvMagView = New C1.Data.C1DataView
        DSMagView.DataLibrary = "slDataLibrary"
        DSMagView.DataSetDef = "DSMagView"
        ' Rows are loaded only by the explicit Fill in Init.
        DSMagView.FillOnRequest = False
        DSMagView.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        dvMagView.AllowAddNew = True
        dvMagView.AllowDelete = True
        dvMagView.DataSet = DSMagView
        dvMagView.ReadOnly = False
        dvMagView.TableViewName = "magView"
        ' Find matches its key array against this sort order, so each vals array must list idPoste
        ' first, then idMag.
        dvMagView.Sort = "idPoste, idMag"
    End Sub

    Public Sub Init()
        DSMagView.Fill()
    End Sub

    ' Find if given (idPoste,idMag) tuple exists in the table
    Public Function CanView(ByVal idPoste As Integer, ByVal idMag As Integer) As Boolean

        Dim vals(1) As Object
        vals(0) = idPoste
        vals(1) = idMag

        Return dvMagView.Find(vals) >= 0 ' if find cannot find the entry, -1 is returned
    End Function

    ' Add or removes given (idPoste,idMag) visibility relation
    Public Sub SetVisibility(ByVal idPoste As Integer, ByVal idMag As Integer, ByVal canView As Boolean)

        Dim vals(1) As Object
        vals(0) = idPoste
        vals(1) = idMag
        Dim idx As Integer


        idx = dvMagView.Find(vals)
        ' Only a mismatch between the stored pair and canView changes anything, so repeated calls
        ' never add duplicate pairs.
        If idx >= 0 And Not canView Then
            dvMagView.Item(idx).Delete()
        ElseIf idx < 0 And canView Then
            Dim row = dvMagView.AddNew()
            row.Item("idPoste") = idPoste
            row.Item("idMag") = idMag
            row.EndEdit()
        End If
    End Sub

    Public Sub Save()
        DSMagView.Update()
    End Sub
End Class

' Prints data-view rows as a document with one small titled table per row, using cGridPrinter.
' PrintFournClient puts address lines beside contact lines in two columns. PrintGamGri puts, under
' each row's name, the matching detail values joined by commas. Both set font defaults, add one
' table per row, then launch the document, either forcing preview or following the workstation
' setting.
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports System.Collections.Generic

Friend Module Utils

    ''' <summary>
    ''' Impression
    ''' </summary>
    Friend Sub PrintFournClient(ByVal dv As C1.Data.C1DataView, ByVal titre As String, ByVal forcePreview As Boolean)
        Dim row As C1.Data.C1DataRow
        Dim adr3 As String = ""
        Dim lad As New List(Of String)
        Dim lco As New List(Of String)
        Dim i, j, maxlin As Integer
        Dim tbl As C1.C1Preview.RenderTable

        Using prn As New cGridPrinter
            prn.AddTitle(titre)
            ' These font defaults are set on the class itself, so they also apply to any
            ' cGridPrinter created afterwards.
            cGridPrinter.DefaultFontName = "Courier New"
            cGridPrinter.DefaultFontSize = 8
            prn.DefaultLineSpacing = "1mm"
            For i = 0 To dv.Count - 1
                row = dv(i)
                ' Both lists are reused for every row, so they are emptied first. In the tests
                ' below, a non-empty string's Length converts to True, so blank fields are
                ' skipped.
                lad.Clear()
                lco.Clear()
                If row("adresse") IsNot DBNull.Value AndAlso CStr(row("adresse")).Length Then
                    lad.Add(CStr(row("adresse")))
                End If
                If row("adresse2") IsNot DBNull.Value AndAlso CStr(row("adresse2")).Length Then
                    lad.Add(CStr(row("adresse2")))
                End If
                Try
                    ' ajouter au debut code postal ville
                    adr3 = String.Format("{0} {1} ", row!code_postal, row!ville)
                Catch ex As Exception
                    ' If reading the postal code or city fails, the line starts empty and can
                    ' still receive the country.
                    adr3 = ""
                End Try
                If row("pays") IsNot DBNull.Value AndAlso CStr(row("pays")).Length Then
                    adr3 &= String.Format("({0})", row("pays"))
                End If
                ' With both fields null the format still yields two spaces, so a length above 2
                ' keeps the line only when something was written. For example, "75001", "Paris"
                ' and "FR" give "75001 Paris (FR)".
                If adr3.Length > 2 Then
                    lad.Add(adr3)
                End If

                If row("responsable") IsNot DBNull.Value AndAlso CStr(row("responsable")).Length Then
                    lco.Add("Resp: " & CStr(row("responsable")))
                End If

                If row("telephone1") IsNot DBNull.Value AndAlso CStr(row("telephone1")).Length Then
                    lco.Add("Tel1: " & CStr(row("telephone1")))
                End If
                If row("telephone2") IsNot DBNull.Value AndAlso CStr(row("telephone2")).Length Then
                    lco.Add("Tel2: " & CStr(row("telephone2")))
                End If

                maxlin = Math.Max(lad.Count, lco.Count)
                ' Padding brings each list to three entries so indexes 0 to 2 below always exist.
                ' maxlin is taken before padding, so two address lines and one contact print two
                ' lines, the second contact cell blank.
                For j = lad.Count To 2
                    lad.Add("")
                Next
                For j = lco.Count To 2
                    lco.Add("")
                Next
                ' Each table is headed "id - raison_sociale", with the address column on the left
                ' and the contacts on the right.
                tbl = prn.PrepareTableCols(String.Format("{0} - {1}", row("id"), row("raison_sociale")), 2)

                If maxlin >= 1 Then
                    prn.AddTableColText(tbl, lad(0), lco(0))
                End If
                If maxlin >= 2 Then
                    prn.AddTableColText(tbl, lad(1), lco(1))
                End If
                If maxlin >= 3 Then
                    prn.AddTableColText(tbl, lad(2), lco(2))
                End If

                prn.AddElement(tbl)
            Next
            If forcePreview Then
                prn.LaunchPrintDoc("Syvoza Détail", True, 1)
            Else
                prn.LaunchPrintDoc("Syvoza Détail", MyPoste.DispPrintPrev, 1)
            End If
        End Using
    End Sub

    Friend Sub PrintGamGri(ByVal dv As C1.Data.C1DataView, ByVal dvDetail As C1.Data.C1DataView, ByVal detColName As String, ByVal title As String, ByVal forcePreview As Boolean)
        Dim i, id, j As Integer
        Dim cc As New cStringSeparator(", ")

        Using prn As New cGridPrinter
            prn.AddTitle(title)
            cGridPrinter.DefaultFontName = "Courier New"
            cGridPrinter.DefaultFontSize = 8
            prn.DefaultLineSpacing = "1mm"
            For i = 0 To dv.Count - 1
                id = dv(i)("id")
                cc.Clean()
                ' The filter stays on the last id after the loop, so callers get dvDetail back
                ' filtered.
                dvDetail.RowFilter = "id=" & CStr(id)
                For j = 0 To dvDetail.Count - 1
                    ' cc is emptied for each row and joins the detColName values with ", " into
                    ' the table's single cell.
                    cc.AddElement(CStr(dvDetail(j).Item(detColName)))
                Next
                Dim tbl As C1.C1Preview.RenderTable = prn.PrepareTableCols(dv(i)!nom.ToString, 1)
                prn.AddTableColText(tbl, cc.Build())
                prn.AddElement(tbl)
            Next
            If forcePreview Then
                prn.LaunchPrintDoc("Syvoza Détail", True, 1)
            Else
                prn.LaunchPrintDoc("Syvoza Détail", MyPoste.DispPrintPrev, 1)
            End If
        End Using
    End Sub

End Module

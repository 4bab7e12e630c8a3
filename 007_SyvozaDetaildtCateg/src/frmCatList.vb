Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports C1.C1Preview

''' <summary>
''' Lists the categories with their subcategories, size grids and colour ranges, and opens the edit,
''' list and print dialogs from them.
''' </summary>
Public Class frmCatList

    ''' <summary>
    ''' Passed with the selected category to the edit dialog.
    ''' </summary>
    Private idTVA As Integer


    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Grid sizing is switched on only after InitializeComponent has placed the controls; the
        ' designer leaves C1Sizer1 at None.
        C1Sizer1.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        C1Sizer2.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

    End Sub


    ''' <summary>
    ''' Returns Abort without showing the form when no grid or range exists; if the count itself
    ''' fails, the form is shown anyway.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        'Affichage de la fiche

        SetIcon(My.Resources.categ_16)

        Try
            ' A zero count means there is no size grid or no colour range, so a category could not
            ' be given one.
            If SqlUtils.ExecReturnProc("CountGamGri", "count", 0) = 0 Then
                'Pas de grille ou pas de gamme : pas possible de créer des catégories
                SyvozaMessage.Show(My.Resources.ErrorVousDevezCreerAuMoinsUneGrilleDeTailleEtUneGammeDeCouleurs, My.Resources.TitleGestionDesCategories)
                Return DialogResult.Abort
            End If

        Catch ex As Exception
            'Ne rien faire : l'affichage de la fiche pourrait résoudre le problème !
        End Try

        'Initialisatin du C1DataSet
        Call RefreshData()

        'Mise à jour de l'information sur les sous-catégories
        ChangeCatSelection()

        'Affichage modal
        Return MyBase.ShowDialog()

    End Function


    'Acualiser les données dans la base
    Private Sub RefreshData()

        ' Cleared first so the refill replaces the loaded rows instead of merging with them.
        DSCatList.Clear()
        DSCatList.Fill()

    End Sub


    'Création d'une catégorie
    Private Sub CreateCateg()

        ' The demo cap counts dvCat, which never holds the id 0 row filtered out in BeforeFill.
        If slCommun.Utils.IsDemoMode AndAlso dvCat.Count >= 3 Then
            'Application propose en mode "DEMO"
            SyvozaMessage.Show(My.Resources.TxtVotreApplicationEstEnModeDemo, My.Resources.TxtVousNePouvezPasCreerPlusDe3Categories, My.Resources.TitleDEMO)
            Exit Sub
        End If

' Target of the retry below: the user is asked again until the name is new or the input is
' cancelled.
Refresh:
        'Nom de la catégorie
        Dim sName As String = GetInput(My.Resources.TxtNouvelleCategorie, 50)
        If sName Is Nothing Then Exit Sub 'Nom pas entré ou annulation de l'utilisateur

        ' Find searches on the view's sort column "nom"; the data set is not case sensitive, so a
        ' name differing only by case counts as taken.
        If dvCat.Find(sName) >= 0 Then
            'Nom déjà utilisé
            SyvozaMessage.Show(My.Resources.ErrorCetteCategorieEstDejaDansLaListe, My.Resources.TitleGestionDesCategories)
            GoTo Refresh
        End If

        'Validation OK : création de la catégorie

        Using ofrm As New frmCat

            If ofrm.ShowDialog(sName) = Windows.Forms.DialogResult.OK Then
                'Acualiser les données dans la base
                RefreshData()

                ' The new id is not known here, so the new row is selected by its name.
                lstCat.Text = sName

                'Mise à jour de l'information sur les sous-catégories
                ChangeCatSelection()
            End If
        End Using

    End Sub


    'Modification d'une catégorie
    Private Sub ChangeCateg()

        'Mémoriser l'index de la liste des catégories
        Dim iSelIdx As Integer = lstCat.SelectedIndex

        'Modification de la catégorie
        Using ofrm As New frmCat

            If ofrm.ShowDialog(lstCat.SelectedValue, lstCat.Text, idTVA) = Windows.Forms.DialogResult.OK Then
                'Modification OK : acualiser les données dans la base
                RefreshData()

                'Récupérer l'index de la liste
                lstCat.SelectedIndex = iSelIdx

                'Mise à jour de l'information sur les sous-catégories
                ChangeCatSelection()
            End If
        End Using

    End Sub


    'Suppression d'une categorie
    Private Sub DeleteCateg()

        Dim idCat As Integer = lstCat.SelectedValue
        Dim iCpt As Integer
        Dim sError As String

        'Vérifier que la catégorie n'est associée avec aucun modèle
        iCpt = SqlUtils.GetIntegerFromBase(String.Format("SELECT COUNT(*) FROM Model INNER JOIN SousCategorie ON Model.idSCat = SousCategorie.id WHERE (idCat = {0})", idCat))

        ' Any model in any of its subcategories blocks the delete; nothing is removed in that
        ' case.
        If iCpt <> 0 Then
            'Au moins un modèle est associé avec cette catégorie : suppression impossible
            SyvozaMessage.Show(String.Format(My.Resources.ErrorCetteCategorieEstAssocieeA0ModeleSElleNePeutPasEtre, iCpt), My.Resources.TitleGestionDesCategories, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Supprimer des sous-catégories
        sError = SqlUtils.ExecuteCommand("DELETE FROM SousCategorie WHERE idCat = " & idCat)
        ' In Visual Basic, Nothing equals an empty string, so an empty result counts as success
        ' too.
        If sError <> Nothing Then
            SyvozaMessage.Show(My.Resources.ErrorUneErreurSEstProduiteDurantLEffacementDesSousCategories, sError, My.Resources.TitleGestionDesCategories, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Supprimer la catégorie
        sError = SqlUtils.ExecuteCommand("DELETE FROM Categorie WHERE id = " & idCat)
        If sError <> Nothing Then
            SyvozaMessage.Show(My.Resources.ErrorUneErreurSEstProduiteDurantLEffacementDeLaCategorie, sError, My.Resources.TitleGestionDesCategories, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Validation OK : acualiser les données dans la base
        RefreshData()

        'Mise à jour de l'information sur les sous-catégories
        ChangeCatSelection()

    End Sub


    'Afficher la liste des couleurs pour la gamme selectionnée
    Private Sub ShowCoulsInGam(ByVal idGam As Integer, ByVal gamme As String)

        Dim alItems As New ArrayList

        '----------------------------------------------------
        'Remplir la liste alItems avec les couleurs trouvées
        '----------------------------------------------------

        SqlUtils.FillListItems(alItems, String.Format("SELECT couleur.id, couleur.nom FROM gam_coul INNER JOIN couleur ON gam_coul.idCoul = couleur.id INNER JOIN Gamme ON gam_coul.idGam = Gamme.id WHERE (Gamme.id = {0})", idGam))

        ' A non-zero count is True; an empty range opens no window.
        If alItems.Count Then
            Using ofrm As New slCommun.frmList
                ofrm.ShowDialog(My.Resources.TxtCouleursDe & gamme, alItems)
            End Using
        End If

        alItems.Clear()
        alItems = Nothing

    End Sub


    'Affichage des tailles dans une grille
    Private Sub ShowTailsInGri(ByVal idGri As Integer, ByVal grille As String)

        Dim alItems As New ArrayList

        '----------------------------------------------------
        'Remplir la liste alItems avec les tailles trouvées
        '----------------------------------------------------

        SqlUtils.FillListItems(alItems, String.Format("SELECT Taille.id, Taille.nom FROM Gri_Tail INNER JOIN Taille ON Gri_Tail.idTail = Taille.id INNER JOIN Grille ON Gri_Tail.idGri = Grille.id WHERE (Grille.id = {0}) ORDER BY Gri_Tail.rang", idGri))

        If alItems.Count Then
            Using ofrm As New slCommun.frmList
                ofrm.ShowDialog(My.Resources.TxtTaillesDe & grille, alItems)
            End Using
        End If

        alItems.Clear()
        alItems = Nothing

    End Sub


    'Afficher les sous-catégories, grilles, gammes et TVA de la catégorie sélectionnée
    Private Sub ChangeCatSelection()
        Dim ok As Boolean = lstCat.SelectedIndex >= 0
        Dim idCat As Integer = If(ok, CInt(lstCat.SelectedValue), 0)
        dvSCat.RowFilter = "idCat=" & idCat
        dvGriCat.RowFilter = "id=" & idCat
        dvGamCat.RowFilter = "id=" & idCat
        If ok Then
            idTVA = CInt(dvCat(lstCat.SelectedIndex)("idTVA"))
            Dim iTVA As Integer = dvTVA.Find(idTVA)
            lblTVA.Value = If(iTVA >= 0, dvTVA(iTVA)("TVA"), DBNull.Value)
        End If
        btChange.Enabled = ok
        btRename.Enabled = ok
        btDelete.Enabled = ok
    End Sub


    'Renommer la catégorie sélectionnée
    Private Sub RenameCateg()
        If lstCat.SelectedIndex < 0 Then Exit Sub
        Dim idCat As Integer = CInt(lstCat.SelectedValue)
        Dim sName As String = GetInput(My.Resources.TxtRenommageDeCategorie, 50, lstCat.Text)
        If sName Is Nothing Then Exit Sub
        Dim iCat As Integer = dvCat.Find(sName)
        If iCat >= 0 AndAlso CInt(dvCat(iCat)("id")) <> idCat Then
            SyvozaMessage.Show(My.Resources.ErrorCetteCategorieEstDejaDansLaListe, My.Resources.TitleGestionDesCategories)
            Exit Sub
        End If
        Try
            Using pExec As New slConnect.cProcExec("RenameCateg")
                pExec.AddParam("id", idCat)
                pExec.AddParam("nom", sName, 50, ParameterDirection.Input)
                pExec.Exec()
            End Using
        Catch ex As Exception
            SyvozaMessage.Show(My.Resources.TxtRenommageDeCategorie, ex.Message, My.Resources.TitleGestionDesCategories, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        RefreshData()
        lstCat.SelectedValue = idCat
        ChangeCatSelection()
    End Sub


    'Imprimer un document
    Private Sub PrintCateg(ByVal forcePreview As Boolean)

        Dim sGams As String
        Dim sCats As String
        Dim iCat As Integer
        Dim idCat As Integer
        Dim iSCat As Integer
        Dim sSCats As String

        Dim sCol1Sep As New cStringSeparator(", ")
        Dim tabCat As RenderTable

        Using Prt As New cGridPrinter

            Prt.AddTitle(My.Resources.TxtListeDesCategories)

            ' These are set on the type, so they also apply to printers created later.
            cGridPrinter.DefaultFontName = "Courier New"
            cGridPrinter.DefaultFontSize = 8
            Prt.DefaultLineSpacing = "1mm"

            For iCat = 0 To dvCat.Count - 1
                'Les infos qui composeront les colonnes
                idCat = dvCat(iCat)("id")

                'Les sous-catégories, grilles et gammes de la catégorie
                sCol1Sep.Clean()
                ' Subcategories are matched on idCat, grids and ranges below on id, which in those
                ' views is the category while idGri and idGam are the grid and range.
                dvSCat.RowFilter = "idCat=" & idCat
                For iSCat = 0 To dvSCat.Count - 1
                    'Chaque sous-catégorie ajoutée à la liste
                    sCol1Sep.AddElement(dvSCat(iSCat)("nom"))
                Next iSCat
                sSCats = sCol1Sep.Build

                sCol1Sep.Clean()
                dvGriCat.RowFilter = "id=" & idCat
                For iSCat = 0 To dvGriCat.Count - 1
                    'Chaque grille ajoutée à la liste
                    sCol1Sep.AddElement(dvGriCat(iSCat)("nom"))
                Next iSCat
                ' sCats holds the grid names, which fill the second column.
                sCats = sCol1Sep.Build

                sCol1Sep.Clean()
                dvGamCat.RowFilter = "id=" & idCat
                For iSCat = 0 To dvGamCat.Count - 1
                    'Chaque gamme ajoutée à la liste
                    sCol1Sep.AddElement(dvGamCat(iSCat)("nom"))
                Next iSCat
                sGams = sCol1Sep.Build

                'Créer un tableau "section"
                tabCat = Prt.PrepareTableCols(dvCat(iCat)("nom").ToString, 3)

                'Ajouter les sous-catégories, les grilles et les gammes dans les colonnes adéquates
                Prt.AddTableColText(tabCat, sSCats, sCats, sGams)

                'Ajouter le tableau "section" à la liste des éléments à imprimer
                Prt.AddElement(tabCat)

            Next iCat

            ' Shift forces the preview; otherwise the workstation's preview setting decides.
            If forcePreview Then
                Prt.LaunchPrintDoc("Syvoza Détail", True, 1)
            Else
                Prt.LaunchPrintDoc("Syvoza Détail", MyPoste.DispPrintPrev, 1)
            End If

        End Using

    End Sub


    '======================================================================
    '                     EVENEMENTS DE LA FICHE
    '======================================================================
    Private Sub lstCat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCat.SelectedIndexChanged

        ' The index is -1 while the list is cleared or rebound, and there is no category to show
        ' then.
        If lstCat.SelectedIndex >= 0 Then

            'Mise à jour de l'information sur les sous-catégories
            ChangeCatSelection()

        End If

    End Sub


    ''' <summary>
    ''' SelectedValue is idGri, the grid id, not the category.
    ''' </summary>
    Private Sub lstCatGri_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCatGri.DoubleClick
        '----------------------------------------------------------------
        'Afficher les tailles associées avec la grille selectionnée
        '----------------------------------------------------------------

        Call ShowTailsInGri(lstCatGri.SelectedValue, lstCatGri.Text)

    End Sub


    ''' <summary>
    ''' SelectedValue is idGam, the range id.
    ''' </summary>
    Private Sub lstCatGam_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCatGam.DoubleClick
        '----------------------------------------------------------------
        'Afficher les couleurs associées avec la gamme selectionnée
        '----------------------------------------------------------------

        Call ShowCoulsInGam(lstCatGam.SelectedValue, lstCatGam.Text)

    End Sub


    Private Sub btNewCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNew.Click
        '----------------------------------------------------------------
        'Ajout d'une nouvelle catégorie
        '----------------------------------------------------------------

        CreateCateg()

    End Sub


    Private Sub btRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRename.Click

        RenameCateg()

    End Sub


    Private Sub btChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChange.Click
        '-----------------------------------------------------------
        'Modifier l'information sur la catégorie selectionnée
        '-----------------------------------------------------------

        ChangeCateg()

    End Sub


    Private Sub btDeleteCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        '----------------------------------------------------------------
        'Supprimer une catégorie
        '----------------------------------------------------------------

        DeleteCateg()

    End Sub



    ''' <summary>
    ''' Runs before every Fill, so every refresh also leaves out the rows with id 0, idGam 0 or
    ''' idGri 0; subcategories are not filtered.
    ''' </summary>
    Private Sub DSCatList_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSCatList.BeforeFill

        'Eliminer les enregistrements par défaut dans ces vues
        e.Filter.Add(New C1.Data.FilterCondition(DSCatList, dvCat.TableViewName, "id <> 0"))
        e.Filter.Add(New C1.Data.FilterCondition(DSCatList, dvGamCat.TableViewName, "idGam <> 0"))
        e.Filter.Add(New C1.Data.FilterCondition(DSCatList, dvGriCat.TableViewName, "idGri <> 0"))

    End Sub


    ''' <summary>
    ''' Holding Shift while clicking forces a print preview.
    ''' </summary>
    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        '----------------------------------------------------------------------------
        'Imprimre la liste
        '----------------------------------------------------------------------------

        PrintCateg((Control.ModifierKeys And Keys.Shift) = Keys.Shift)

    End Sub

End Class

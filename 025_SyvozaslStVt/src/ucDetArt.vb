' Shows a product model's data read from ModInfo and, for the grid cell chosen, its colour, size,
' length and article code, as caption and value label pairs laid out in code. SetModelData fills
' the model labels; RefreshInfo is then called for each selection, with header texts or with a
' data row, and CleanInfo blanks the cell part. FixeCoul and FixeCoulLong freeze the colour and
' length labels so selections leave them unchanged. ucDetArtBon adds a quantity line filled from a
' grid element.
Imports System.Data.SqlClient
Imports Syvoza.slConnect.defs

''' <summary>Fiche du modèle et de l'article de la case choisie dans une grille.</summary>
Public Class ucDetArt
    Inherits UserControl

    Protected Friend gbDet As GroupBox, C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Protected Friend lblModText, lblMod, lblFournText, lblFourn, lblCatText, lblCateg, lblScatText, lblSCat, lblCoulText, lblCoul,
        lblTailleText, lblTaille, lblLongText, lblLong, lblCBText, lblCodeB, lblEANText, lblEAN, lblCritText, lblCrit, lblObsText, lblObs As Label
    ''' <summary>
    ''' When set, RefreshInfo leaves the colour or the length label as it is.
    ''' </summary>
    Private fixCoul As Boolean, fixLong As Boolean

    Public Sub New()
        gbDet = New GroupBox With {.Dock = DockStyle.Fill, .Text = "Article"}
        C1Sizer1 = New C1.Win.C1Sizer.C1Sizer With {.Dock = DockStyle.Fill}
        Dim y As Integer = 4
        ' Each call adds a caption at x 4 and a value label at x 90 on the current line, returns
        ' the caption and moves y down by 18, so the eleven pairs run from y 4 to y 184.
        Dim pair = Function(caption As String, ByRef value As Label) As Label
                       Dim t As New Label With {.Text = caption, .Location = New Point(4, y), .AutoSize = True}
                       value = New Label With {.Location = New Point(90, y), .Size = New Size(150, 16)}
                       C1Sizer1.Controls.Add(t) : C1Sizer1.Controls.Add(value)
                       y += 18
                       Return t
                   End Function
        lblModText = pair("Modèle :", lblMod) : lblFournText = pair("Fournisseur :", lblFourn)
        lblCatText = pair("Catégorie :", lblCateg) : lblScatText = pair("Sous-cat. :", lblSCat)
        lblCoulText = pair("Couleur :", lblCoul) : lblTailleText = pair("Taille :", lblTaille)
        lblLongText = pair("Longueur :", lblLong) : lblCBText = pair("Code B. :", lblCodeB)
        lblEANText = pair("EAN :", lblEAN) : lblCritText = pair("Critère :", lblCrit) : lblObsText = pair("Obs. :", lblObs)
        gbDet.Controls.Add(C1Sizer1)
        Controls.Add(gbDet)
        Size = New Size(250, 330)
    End Sub

    ''' <summary>Affiche le modèle et rend son nom.</summary>
    Public Function SetModelData(ByVal idMod As Integer) As String
        ' When ModInfo has no such model the labels keep their text and "" is returned;
        ' Convert.ToString turns a null supplier, category or subcategory into empty text.
        Using cmd As New SqlCommand("SELECT nomMod, fourn, cat, SCat FROM ModInfo WHERE idMod = @idMod", gTxMgr.cx, gTxMgr.tx)
            cmd.Parameters.AddWithValue("@idMod", idMod)
            Using r As SqlDataReader = cmd.ExecuteReader()
                If Not r.Read() Then Return ""
                lblMod.Text = CStr(r(0)) : lblFourn.Text = Convert.ToString(r(1))
                lblCateg.Text = Convert.ToString(r(2)) : lblSCat.Text = Convert.ToString(r(3))
                Return lblMod.Text
            End Using
        End Using
    End Function

    Public Sub FixeCoulLong(ByVal b As Boolean)
        ' A single flag freezes or frees colour and length together.
        fixCoul = b : fixLong = b
    End Sub

    Public Sub FixeCoul()
        fixCoul = True : fixLong = False
    End Sub

    Public Sub RefreshInfo(ByVal couleur As String, ByVal taille As String, ByVal longueur As String)
        If Not fixCoul Then lblCoul.Text = couleur
        If Not fixLong Then lblLong.Text = longueur
        lblTaille.Text = taille
        ' Code and EAN are blanked on each refresh; the data-row overload writes the code
        ' afterwards.
        lblCodeB.Text = "" : lblEAN.Text = ""
    End Sub

    Public Sub RefreshInfo(ByVal row As C1DataRow)
        RefreshInfo(Convert.ToString(row("couleur")), Convert.ToString(row("taille")), Convert.ToString(row("longueur")))
        ' Written after the call above, which would otherwise blank it.
        lblCodeB.Text = Convert.ToString(row("idArt"))
    End Sub

    Public Sub CleanInfo()
        ' Frozen colour and length labels keep their text.
        RefreshInfo("", "", "")
    End Sub
End Class

''' <summary>Fiche d'article d'une ligne de bon : quantités de la case en plus.</summary>
Public Class ucDetArtBon
    Inherits ucDetArt
    Private lblQteText As New Label With {.AutoSize = True}, lblQte As New Label With {.AutoSize = True}
    Private typeDeBon As TypeBon

    Public Sub New()
        ' y 202 is the line right after the last pair at y 184.
        lblQteText.Location = New Point(4, 202) : lblQte.Location = New Point(120, 202)
        C1Sizer1.Controls.Add(lblQteText) : C1Sizer1.Controls.Add(lblQte)
    End Sub

    Public Sub SetMode(ByVal t As TypeBon)
        typeDeBon = t
        ' The caption is the same whatever the bon type.
        lblQteText.Text = "Commandé / reste :"
    End Sub

    Public Sub RefreshData(ByVal elem As gridElem)
        Dim e As gridElemStockCom = TryCast(elem, gridElemStockCom)
        ' A gridElemStockCom shows ordered and remaining as "10 / 4"; any other element shows its
        ' quantity alone.
        lblQte.Text = If(e Is Nothing, CStr(elem.qtt), String.Format("{0} / {1}", e.qtt, e.qttRest))
    End Sub
End Class

''' <summary>
''' A user control built on ucDetArt that shows an article's three alarm thresholds, its stock
''' quantity and its ordered quantity, plus how far stock plus orders sits from each threshold.
''' RefreshData fills every field from one gridElemSeuil and CleanData empties the same fields,
''' while UseQteCom only shows or hides the ordered-quantity box and its label.
''' </summary>
Public Class ucDetSeuilArt
    Inherits Syvoza.slStVt.ucDetArt

    Public Sub New()
        InitializeComponent()
    End Sub

    Private _useQteCom As Boolean
    ''' <summary>
    ''' Utilisation de la colonne com dans la grid
    ''' </summary>
    ''' <remarks></remarks>
    Public Property UseQteCom() As Boolean
        Get
            Return _useQteCom
        End Get
        Set(ByVal value As Boolean)
            _useQteCom = value
            ' Hiding the box does not drop qttCom from the gaps that RefreshData computes.
            tbCom.Visible = _useQteCom
            lblTCom.Visible = _useQteCom
        End Set
    End Property

    Public Overloads Sub RefreshData(ByVal elemSeuil As defs.gridElemSeuil)

        tbNiveau1.Value = elemSeuil.alarm1
        tbNiveau2.Value = elemSeuil.alarm2
        tbNiveau3.Value = elemSeuil.alarm3
        tbCQStock.Value = elemSeuil.qtt
        tbCom.Value = elemSeuil.qttCom

        ' Gap is stock plus ordered minus threshold: qtt 10, qttCom 5 and alarm1 20 give -5.
        tbEcart1.Value = elemSeuil.qtt + elemSeuil.qttCom - elemSeuil.alarm1
        tbEcart2.Value = elemSeuil.qtt + elemSeuil.qttCom - elemSeuil.alarm2
        tbEcart3.Value = elemSeuil.qtt + elemSeuil.qttCom - elemSeuil.alarm3

        ' Negative gaps turn red, and any other value restores the default text colour so an
        ' earlier red does not stay.
        If CInt(Me.tbEcart1.Value) < 0 Then Me.tbEcart1.ForeColor = Color.Red Else Me.tbEcart1.ForeColor = System.Drawing.SystemColors.WindowText
        If CInt(Me.tbEcart2.Value) < 0 Then Me.tbEcart2.ForeColor = Color.Red Else Me.tbEcart2.ForeColor = System.Drawing.SystemColors.WindowText
        If CInt(Me.tbEcart3.Value) < 0 Then Me.tbEcart3.ForeColor = Color.Red Else Me.tbEcart3.ForeColor = System.Drawing.SystemColors.WindowText

    End Sub

    Public Sub CleanData()

        tbNiveau1.Value = Nothing
        tbNiveau2.Value = Nothing
        tbNiveau3.Value = Nothing
        tbCQStock.Value = Nothing
        tbCom.Value = Nothing

        tbEcart1.Value = Nothing
        tbEcart2.Value = Nothing
        tbEcart3.Value = Nothing

    End Sub

End Class

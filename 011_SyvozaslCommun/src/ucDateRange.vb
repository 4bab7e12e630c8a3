Imports System.ComponentModel
Imports Syvoza.slBase
Imports Syvoza.slConnect


Public Class ucDateRange
    Private initializing As Boolean

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        InitValues(gLastStartDate, gLastEndDate)
    End Sub

	'Gestion des tips
	Private Sub ucDateRange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim tipMessage As String
		tipMessage = gDateShortcutMgr.ToolTipString
		tt.ToolTipTitle = My.Resources.TxtPlageDeDate
		tt.SetToolTip(Me, tipMessage)
		tt.SetToolTip(dtpAu, tipMessage)
		tt.SetToolTip(dtpDu, tipMessage)
        tt.SetToolTip(lblAu, tipMessage)
        tt.SetToolTip(lblDu, tipMessage)
    End Sub

    'Initialisation du contrôle
    Public Sub InitValues(ByVal du As Date, ByVal au As Date)
        ' While this flag is set, the ValueChanged handlers neither raise ValueChanged nor check
        ' the interval. StartDate, EndDate and ProcessKey leave it unset, so they do both.
        initializing = True
        dtpDu.Value = du
        dtpAu.Value = au
        initializing = False
    End Sub

    'Retourne la valeur de la date de début de plage de saisie
    Public Function StartDateStr() As String
        Return CDate(dtpDu.Value).ToShortDateString
    End Function
    'Retourne la valeur de la date de fin de plage de saisie
    Public Function EndDateStr() As String
		Return EndDateStr(False) 
    End Function
	Public Function EndDateStr(ByVal includeTime As Boolean) As String
        'Pour compatibilité SQL, le filtre avec BETWEEN inclus la borne - Du coup on ajoute 1 jour à la date saisie
		If includeTime Then
			Return CDate(dtpAu.Value).AddDays(1).ToShortDateString
        Else
            Return CDate(dtpAu.Value).ToShortDateString
        End If
    End Function
    'Retourne la valeur de la date de début de plage de saisie
    Public Function StartDate() As Date
        Return dtpDu.Value
    End Function
    'Définit la valeur de la date de début de plage de saisie
    Public Sub StartDate(ByVal Value As Date)
        dtpDu.Value = Value
    End Sub
    'Retourne la valeur de la date de fin de plage de saisie
    Public Function EndDate() As Date
        Return dtpAu.Value
    End Function
    'Définit la valeur de la date de fin de plage de saisie
    Public Sub EndDate(ByVal Value As Date)
        dtpAu.Value = Value
    End Sub
    'Génère la chaine de caractère pour filtrer une colonne à partir d'un label de colonne
    Public Function SearchInterval(ByVal colLbl As String) As String
		Return SearchInterval(colLbl, False)
    End Function
	Public Function SearchInterval(ByVal colLbl As String, ByVal includeTime As Boolean) As String
		' Style 103 in SQL Server reads dd/mm/yyyy, so the strings from ToShortDateString only
		' match under a culture that formats dates that way. colLbl is inserted as given. Both
		' bounds are inclusive. With includeTime the upper bound is the day after the end date, so
		' rows timed during the last day are kept: an end of 31/03 gives '01/04'.
		SearchInterval = String.Format("{0} >= CONVERT(DATETIME, '{1}', 103) AND {0} <= CONVERT(DATETIME, '{2}', 103)", _
											colLbl, StartDateStr, EndDateStr(includeTime))
	End Function
    'Retourne le nombre de semaine entre la valeur de la date de début de plage de saisie
    'et la valeur de la date de fin de plage de saisie
    Public Function NbrSem() As Integer
        ' TimeSpan.Days / 7 yields a Double that is rounded to the nearest Integer, not truncated.
        ' 10 days gives 1.43, so 1. 11 days gives 1.57, so 2.
        Return (EndDate - StartDate).Days / 7
    End Function

    Public Function ProcessKey(ByVal code As Char) As Boolean
        ' An unrecognised letter returns False, and the key press then reaches the date editor
        ' unchanged.
        If Not gDateShortcutMgr.IsValid(code) Then
            Return False
        End If
        Select Case code
            Case "a"c
                ' "1/1/" reads the same whether the culture puts day or month first.
                dtpDu.Value = CDate("1/1/" & Today.Year)
                ' The resource text is joined to the year and parsed with the current culture, so
                ' the two must agree.
                dtpAu.Value = CDate(My.Resources.TxtLastDayOfYear & Today.Year)
            Case "m"c
                dtpDu.Value = slBase.Utils.FirstDayOfMonth(Today)
                dtpAu.Value = slBase.Utils.LastDayOfMonth(Today)
            Case "s"c
                ' DayOfWeek counts Sunday as 0. On a Wednesday (3) the start is the Sunday 3 days
                ' back and the end is the Sunday 4 days ahead.
                Dim numDay As Integer = Today.DayOfWeek
                dtpDu.Value = Today.AddDays(-numDay)
                dtpAu.Value = Today.AddDays(7 - numDay)
            Case "j"c
                dtpDu.Value = Today
                dtpAu.Value = Today
            Case Else
                dtpDu.Value = gDateShortcutMgr.GetStartDate(code)
                dtpAu.Value = gDateShortcutMgr.GetEndDate(code)
        End Select
        Return True
    End Function
    'Format ne permet de saisir que le mois et l'année
    Public Sub SetMonthSelector()
        ChangeDateFormat("MMM yyyy")
        lblDu.Text = My.Resources.TxtDe
        lblAu.Text = My.Resources.TxtFinDePeriode
        ' Both dates start on the first of the current month.
        dtpDu.Value = New Date(Now.Year, Now.Month, 1)
        dtpAu.Value = New Date(Now.Year, Now.Month, 1)
    End Sub
    'Format ne permet de saisir que le jour et le mois
    Public Sub SetDaySelector()
		ChangeDateFormat(My.Resources.TxtFormatddMMM)
        dtpDu.Value = New Date(Now.Year, Now.Month, Now.Day)
        dtpAu.Value = New Date(Now.Year, Now.Month, Now.Day)
    End Sub

    Private Sub ChangeDateFormat(ByVal format As String)
        dtpDu.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        dtpDu.CustomFormat = format
        dtpAu.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        dtpAu.CustomFormat = format
    End Sub
    'Gestion du label d"en-tête de la période
    <CategoryAttribute("Syvoza"), _
    DescriptionAttribute("Texte affiché en en-tête de la période."), _
    BrowsableAttribute(True)> _
    Public Overridable Property TitleText() As String
        Get
            Return lblPeriode.Text
        End Get
        Set(ByVal Value As String)
            lblPeriode.Text = Value
        End Set
    End Property

    <CategoryAttribute("Syvoza"), _
        DescriptionAttribute("Texte gras en en-tête de la période."), _
        BrowsableAttribute(True)> _
        Public Overridable Property TitleBold() As Boolean
        Get
            Return lblPeriode.Font.Bold
        End Get
        Set(ByVal value As Boolean)
            If value Then
                lblPeriode.Font = New Font(lblPeriode.Font, FontStyle.Bold)
            Else
                lblPeriode.Font = New Font(lblPeriode.Font, FontStyle.Regular)
            End If
        End Set
    End Property


    'Lève une erreur si la date de fin < Date de début
    Private Sub CheckInterval()
		Try
			' If either value cannot be converted to a Date, the exception is swallowed and the
			' error indicator keeps its previous state.
			If CDate(dtpDu.Value).CompareTo(CDate(dtpAu.Value)) > 0 Then
				err.SetError(dtpAu, My.Resources.TxtLaDateDeFinEstAnterieureALaDateDeDebut)
			Else
				err.SetError(dtpAu, "")
			End If
		Catch ex As Exception : End Try
	End Sub
	'Stockage de la période dans la base de données
    Public Sub Store()
        ' The database is written only when the dates differ from the last stored ones, or when
        ' SaveTimeFilter stored an hour window since. If Exec throws, the exception propagates and
        ' the stored values keep their old dates.
        If (gLastStartDate <> CDate(dtpDu.Value)) OrElse (gLastEndDate <> CDate(dtpAu.Value)) OrElse gTimeFilterStored Then
            Using ps As New cProcExec("SetDateFilter")
                ps.AddParam("uid", gDBConfigMgr.userId)
                ps.AddParam("fromD", CDate(dtpDu.Value).ToShortDateString)
                ' The end date is stored plus one day, the same bound as EndDateStr(True).
                ps.AddParam("toD", CDate(dtpAu.Value).AddDays(1).ToShortDateString)
                ps.Exec()
            End Using
            gLastStartDate = CDate(dtpDu.Value)
            gLastEndDate = CDate(dtpAu.Value)
            gTimeFilterStored = False
        End If
    End Sub
    'Initialisation du stockage de la période dans la base de données
    'avec les valeurs par défaut
    Public Sub InitStore()
        ' Any failure while storing the defaults is ignored.
        Try
            Using ps As New cProcExec("SetDateFilter")
                ps.AddParam("uid", gDBConfigMgr.userId)
                ps.AddParam("fromD", gLastStartDate.ToShortDateString)
                ps.AddParam("toD", gLastEndDate.AddDays(1).ToShortDateString)
                ps.Exec()
            End Using
        Catch ex As Exception

        End Try
    End Sub

	'Gestion des raccourcis clavier
#Region "Implémente le traitement du clavier pour la saisie de la période"
	Private Sub dtpDu_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtpDu.KeyPress
		' Lower-casing makes upper-case letters work as shortcuts too. Handled stops the letter
		' being typed into the editor.
		If Char.IsLetter(e.KeyChar) AndAlso ProcessKey(Char.ToLower(e.KeyChar)) Then
			e.Handled = True
		End If
	End Sub

	Private Sub dtpAu_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtpAu.KeyPress
		If Char.IsLetter(e.KeyChar) AndAlso ProcessKey(Char.ToLower(e.KeyChar)) Then
			e.Handled = True
		End If
	End Sub

	'Gestion des événements
#Region "Gestion de l'événement QuittingControl"
	Private Sub ucDateRange_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
		RaiseEvent QuittingControl(sender, e)
	End Sub

	'Evénement de sortie du contrôle
	Public Event QuittingControl As EventHandler(Of EventArgs)
#End Region

#Region "Gestion de l'événement ValueChanged"
	Private Sub dtpDu_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDu.ValueChanged
		If Not (initializing) Then
			' Listeners are notified before the interval is checked.
			RaiseEvent ValueChanged(sender, e)
			CheckInterval()
		End If
	End Sub

	Private Sub dtpAu_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpAu.ValueChanged
		If Not (initializing) Then
			RaiseEvent ValueChanged(sender, e)
			CheckInterval()
		End If
	End Sub

	'Evénement de changement de valeur
	Public Event ValueChanged As EventHandler(Of EventArgs)
#End Region
#End Region
End Class

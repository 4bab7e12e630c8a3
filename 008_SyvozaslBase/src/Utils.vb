Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Fonctions utilitaires communes : exceptions, chaînes, dates et saisie.
''' </summary>
Public Module Utils

    ''' <summary>Exception propre à l'application, avec un message en français.</summary>
    Public Class SyvozaException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        ''' <summary>Ajoute une valeur de contexte (module, fichier…), reprise par GetFullExceptionText.</summary>
        Public Sub AddParam(ByVal name As String, ByVal value As Object)
            Data(name) = If(value Is Nothing, "", value.ToString)
        End Sub
    End Class

    ''' <summary>
    ''' Traitement des exceptions non gérées : trace, puis boite ExceptionMail.
    ''' Terminer ferme l'application, Réessayer la laisse continuer.
    ''' </summary>
    Public Class GlobalExceptionHandler
        Private last As Exception
        Public Sub OnThreadException(ByVal t As ThreadExceptionEventArgs)
            ' Sous Mono, une erreur dans une fenêtre vient de My.Application (enveloppée) puis de la
            ' fenêtre principale, qui sous Windows la reçoit seule : une seule boite.
            If last IsNot Nothing AndAlso (t.Exception Is last OrElse t.Exception Is last.InnerException) Then Return
            last = t.Exception
            CBaseTrace.GetTracePtr().TraceMsg(GetFullExceptionText(t.Exception), TraceLevel.Error)
            Using dlg As New ExceptionMail
                If dlg.ShowDialog(t.Exception) = DialogResult.Abort Then
                    ' Sous Mono, Application.Exit dans la boucle d'une fenêtre modale laisse tourner la boucle
                    ' principale : les fenêtres se ferment d'abord, de la dernière ouverte à la principale.
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList() : f.Close() : Next
                    Application.Exit()
                End If
            End Using
        End Sub
    End Class

    ''' <summary>Texte complet d'une exception et de ses exceptions internes, avec les piles.</summary>
    Public Function GetFullExceptionText(ByVal ex As Exception) As String
        Dim sb As New Text.StringBuilder
        Dim level As Integer = 0
        Do While ex IsNot Nothing
            If level > 0 Then sb.AppendLine("---- Exception interne " & level & " ----")
            sb.AppendLine("Type: " & ex.GetType().FullName)
            sb.AppendLine("Message: " & ex.Message)
            For Each k As Object In ex.Data.Keys : sb.AppendLine(k & ": " & CStr(ex.Data(k))) : Next
            If ex.Source IsNot Nothing Then sb.AppendLine("Source: " & ex.Source)
            If ex.StackTrace IsNot Nothing Then sb.AppendLine("Pile: " & vbCrLf & ex.StackTrace)
            ex = ex.InnerException
            level += 1
        Loop
        Return sb.ToString
    End Function

    ''' <summary>Vrai si le message de l'exception ou d'une exception interne contient text (ex. un nom de contrainte).</summary>
    Public Function ExceptionContains(ByVal ex As Exception, ByVal text As String) As Boolean
        Do While ex IsNot Nothing
            If ex.Message.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
            ex = ex.InnerException
        Loop
        Return False
    End Function

    ''' <summary>Couleur de fond des boites de dialogue pour le style visuel courant.</summary>
    Public Function GetBackColor() As Color
        Select Case gVisualStyle
            Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue : Return Color.FromArgb(191, 219, 255)
            Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver : Return Color.FromArgb(208, 212, 221)
            Case C1.Win.C1Ribbon.VisualStyle.Office2007Black : Return Color.FromArgb(180, 184, 192)
        End Select
        Return SystemColors.Control
    End Function

    Public Function IsEmail(ByVal s As String) As Boolean
        Return Regex.IsMatch(s, "^[^@\s]+@[^@\s]+\.[A-Za-z]{2,}$")
    End Function

    Public Function IsInteger(ByVal s As String) As Boolean
        Dim l As Long
        Return Long.TryParse(s, NumberStyles.Integer, CultureInfo.CurrentCulture, l)
    End Function

    ''' <summary>Saisie d'une ligne par frmEnterName ; Nothing si l'utilisateur annule.</summary>
    Public Function GetInput(ByVal title As String, ByVal maxLen As Integer, Optional ByVal init As String = "") As String
        Using dlg As New frmEnterName
            dlg.MaxSize = maxLen
            If dlg.ShowDialog(title, "", init) <> DialogResult.OK Then Return Nothing
            Return dlg.Result
        End Using
    End Function

    ''' <summary>Texte après le dernier sep, ou la chaîne entière si sep est absent.</summary>
    Public Function SubstringAfter(ByVal s As String, ByVal sep As String) As String
        Dim i As Integer = s.LastIndexOf(sep)
        Return If(i < 0, s, s.Substring(i + sep.Length))
    End Function

    ''' <summary>Texte avant le dernier sep, ou la chaîne entière si sep est absent.</summary>
    Public Function SubstringBefore(ByVal s As String, ByVal sep As String) As String
        Dim i As Integer = s.LastIndexOf(sep)
        Return If(i < 0, s, s.Substring(0, i))
    End Function

    ''' <summary>Texte après le premier sep, ou la chaîne entière si sep est absent.</summary>
    Public Function SubstringAfterFirst(ByVal s As String, ByVal sep As String) As String
        Dim i As Integer = s.IndexOf(sep)
        Return If(i < 0, s, s.Substring(i + sep.Length))
    End Function

    ''' <summary>Texte avant le premier sep, ou la chaîne entière si sep est absent.</summary>
    Public Function SubstringBeforeFirst(ByVal s As String, ByVal sep As String) As String
        Dim i As Integer = s.IndexOf(sep)
        Return If(i < 0, s, s.Substring(0, i))
    End Function

    ''' <summary>Chaîne entre apostrophes pour un filtre (RowFilter), apostrophes doublées.</summary>
    Public Function PrepareStr(ByVal s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    ''' <summary>Index de l'élément de texte s (sans tenir compte de la casse), -1 sinon.</summary>
    Public Function FindStringInListBox(ByVal lb As ListBox, ByVal s As String) As Integer
        Return lb.FindStringExact(s)
    End Function

    Public Function FindStringInHashTableKeys(ByVal h As Hashtable, ByVal s As String) As Boolean
        For Each k As Object In h.Keys
            If String.Equals(CStr(k), s, StringComparison.CurrentCultureIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Public Function FirstDayOfMonth(ByVal d As Date) As Date
        Return New Date(d.Year, d.Month, 1)
    End Function

    Public Function LastDayOfMonth(ByVal d As Date) As Date
        Return New Date(d.Year, d.Month, Date.DaysInMonth(d.Year, d.Month))
    End Function

    ''' <summary>Lundi de la semaine de d.</summary>
    Public Function FirstDayOfWeekDate(ByVal d As Date) As Date
        Return d.Date.AddDays(-((CInt(d.DayOfWeek) + 6) Mod 7))
    End Function

    ''' <summary>Dimanche de la semaine de d.</summary>
    Public Function LastDayOfWeekDate(ByVal d As Date) As Date
        Return FirstDayOfWeekDate(d).AddDays(6)
    End Function

End Module

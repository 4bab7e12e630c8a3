''' <summary>
''' Variables globales partagées par les programmes et les bibliothèques.
''' </summary>
Public Module defs
    ''' <summary>Poste de travail connecté ; Nothing tant qu'aucun poste n'est chargé.</summary>
    Public MyPoste As cPoste
    Public gAccessRights As New cAccessRightsMgr
    Public gDialogOptMgr As New cDialogOptMgr
    Public gVisualStyle As C1.Win.C1Ribbon.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
    ''' <summary>Fichier d'aide du programme ; Nothing désactive F1.</summary>
    Public gHelpFileName As String
    Public gInterfaceLanguage As InterfaceLanguage = InterfaceLanguage.lngFr
    ''' <summary>Fenêtre principale, qui reçoit les touches non traitées des boites de dialogue.</summary>
    Public mainForm As Form
End Module

''' <summary>
''' Informations du poste de travail courant (MyPoste).
''' </summary>
Partial Public Class cPoste
    Public Property PosteId As Integer
    Public Property PosteName As String
    ''' <summary>Expéditeur proposé pour les rapports d'erreur.</summary>
    Public Property MailSender As String
        Get
            Return Opt("MailSender", "")
        End Get
        Set(ByVal value As String)
            SetOpt("MailSender", value)
        End Set
    End Property
    Public Property IsCaisse As Boolean
    Public Property DispPrintPrev As Boolean
        Get
            Return CBool(Opt("DispPrintPrev", False))
        End Get
        Set(ByVal value As Boolean)
            SetOpt("DispPrintPrev", value)
        End Set
    End Property
End Class

''' <summary>
''' Élément de liste : texte affiché (Value) et identifiant (ID).
''' </summary>
Public Class cListItem
    Public Sub New(ByVal value As String, ByVal id As Integer)
        Me.Value = value
        Me.ID = id
    End Sub
    Public Property Value As String
    Public Property ID As Integer
    Public Overrides Function ToString() As String
        Return Value
    End Function
End Class

''' <summary>
''' Copie de l'écran dans un fichier image.
''' </summary>
Public Class cScreenCapture
    Public Shared Sub CaptureScreenToFile(ByVal fileName As String, ByVal format As Imaging.ImageFormat)
        Dim b As Rectangle = Screen.PrimaryScreen.Bounds
        Using bmp As New Bitmap(b.Width, b.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(b.Location, Point.Empty, b.Size)
            End Using
            ' Écrit par un flux .NET, pour que le chemin soit traité comme par File.Delete et Attachment.
            Using fs As New IO.FileStream(fileName, IO.FileMode.Create)
                bmp.Save(fs, format)
            End Using
        End Using
    End Sub
End Class

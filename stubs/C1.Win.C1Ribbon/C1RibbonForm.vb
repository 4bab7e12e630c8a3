' Stand-in for ComponentOne C1.Win.C1Ribbon: C1RibbonForm and the VisualStyle enum.
Imports System.ComponentModel
Namespace C1.Win.C1Ribbon
    Public Enum VisualStyle
        Custom = 0
        Office2007Blue = 1
        Office2007Black = 2
        Office2007Silver = 3
        [Default] = 4
    End Enum

    Public Class C1RibbonForm
        Inherits Form
        Private _vs As VisualStyle = VisualStyle.Custom
        Public Property VisualStyleHolder As VisualStyle = VisualStyle.Custom
        Public Property BackgroundColor As Color = SystemColors.Control

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property VisualStyle As VisualStyle
            Get
                Return _vs
            End Get
            Set(value As VisualStyle)
                _vs = value
                For Each c As Control In Controls
                    ' Only ribbons placed directly on the form take the style; the form's own
                    ' frame is not restyled, unlike ComponentOne's ribbon form.
                    If TypeOf c Is C1Ribbon Then DirectCast(c, C1Ribbon).VisualStyle = value
                Next
            End Set
        End Property

        Friend Shared Function StyleColor(v As VisualStyle) As Color
            Select Case v
                Case VisualStyle.Office2007Blue : Return Color.FromArgb(191, 219, 255)
                Case VisualStyle.Office2007Black : Return Color.FromArgb(83, 83, 83)
                Case VisualStyle.Office2007Silver : Return Color.FromArgb(208, 212, 221)
            End Select
            Return Color.Empty
        End Function
    End Class
End Namespace

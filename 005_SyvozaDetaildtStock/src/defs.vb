' Shared definitions: three lists of label and value pairs offered as display-mode choices, a grid
' element that adds idArt, idMag, three alarm values and qttCom to the inherited qtt, and a
' print-settings holder with defaults.
Imports Syvoza.slBase
Imports Syvoza.slStVt

Public Module defs

    ''' <summary>
    ''' Both Seuil lists map Ecart to 9 and Seuil to 8, and differ only in the label shown for value
    ''' 1.
    ''' </summary>
    Public displayModesSeuil() As cListItem = { _
        New cListItem("Ecart", 9), _
            New cListItem("Seuil", 8), _
            New cListItem("Stock", 1) _
    }
    Public displayModesSeuilCom() As cListItem = {
        New cListItem("Ecart", 9),
            New cListItem("Seuil", 8),
            New cListItem("Stock+Com.", 1)
    }

    ''' <summary>
    ''' Values come from CTLDisplayMode rather than literal numbers.
    ''' </summary>
    Public extendedDisplayModes() As cListItem = {
        New cListItem("Reste à recevoir", CTLDisplayMode.RESTERECEPALL),
        New cListItem("Livré", CTLDisplayMode.RESTELIV),
        New cListItem("Commandé", CTLDisplayMode.Quantites)
    }

    Public Class gridElemSeuil
        Inherits gridElem
        Public idArt As Long, idMag As Integer, alarm1 As Integer, alarm2 As Integer, alarm3 As Integer, qttCom As Integer
        ''' <summary>
        ''' qtt fills the field inherited from gridElem.
        ''' </summary>
        Public Sub New(ByVal idArt As Long, ByVal idMag As Integer, ByVal qtt As Integer, ByVal alarm1 As Integer, ByVal alarm2 As Integer, ByVal alarm3 As Integer, ByVal qttCom As Integer)
            Me.qtt = qtt
            Me.idArt = idArt
            Me.idMag = idMag
            Me.alarm1 = alarm1
            Me.alarm2 = alarm2
            Me.alarm3 = alarm3
            Me.qttCom = qttCom
        End Sub
    End Class

    Public Class PrintSeuilOpt
        ''' <summary>
        ''' A new instance prints in landscape with expandMag off and, by the next line, printSeuil
        ''' on and printEcart off.
        ''' </summary>
        Public printOrientation As Syvoza.slCommun.defs.EPrintMode = Syvoza.slCommun.defs.EPrintMode.landscape, expandMag As Boolean = False
        Public printSeuil As Boolean = True, printEcart As Boolean = False
    End Class

End Module

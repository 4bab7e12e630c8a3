Imports Syvoza.slEtiq

''' <summary>
''' Base des panneaux de propriétés d'un objet d'étiquette. m_initializing reste vrai pendant le
''' remplissage du panneau (jusqu'à ChangeControlData de la base) ; SendChangeControlDisplay
''' signale à l'éditeur que l'objet a changé.
''' </summary>
Public Class ucCtrlProp
    Inherits UserControl

    Protected m_etiqCtrl As cEtiqControl
    Protected m_initializing As Boolean = True
    Protected lstOrientation As New ArrayList

    Public Event ControlDisplayChanged(ByVal ctrl As cEtiqControl)

    Public Sub New()
    End Sub

    Public Sub New(ByVal ctrl As cEtiqControl)
        m_etiqCtrl = ctrl
    End Sub

    ''' <summary>Montre les valeurs de l'objet ; les dérivées remplissent leurs champs puis appellent la base.</summary>
    Public Overridable Sub ChangeControlData()
        m_initializing = False
    End Sub

    Protected Sub SendChangeControlDisplay()
        RaiseEvent ControlDisplayChanged(m_etiqCtrl)
    End Sub
End Class

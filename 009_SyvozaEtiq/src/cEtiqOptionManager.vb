Imports System
Imports Syvoza.slEtiq
Imports Syvoza.slConfigMgr
''' <summary>
''' Holds the label options in memory. Setters change nothing on disk until SaveOptions writes
''' them back under "EtiqConfig".
''' </summary>
Public Class cEtiqOptionManager
    '-------------------------
    ' structures
    '-------------------------
    Structure etiqOptions
        Dim currentCodeType As codeTypeEnum
        Dim currentCode As String
    End Structure

    '-------------------------
    ' variables
    '-------------------------
    Dim etiqOpt As etiqOptions

    '-------------------------------------------------------------------------------
    ' Method: New
    ' Constructeur par défaut
    '-------------------------------------------------------------------------------
    Public Sub New()
    End Sub

    '-------------------------------------------------------------------------------
    ' Method: LoadOptions
    ' Cette méthode lit les paramètres de config
    '-------------------------------------------------------------------------------
    Public Sub LoadOptions()
        ' A Nothing result converts to a default structure, so a missing setting still gives
        ' usable fields here.
        etiqOpt = CType(ConfigurationManager.Read("EtiqConfig"), etiqOptions)
        If (etiqOpt.currentCodeType = codeTypeEnum.NONE) Then
            ' pour garantir que les codes affichés sont identiques dans l'éditeur d'étiquette et dans
            ' les commandes d'articles, lorsqu'aucun type de codage n'est mentionné, on prend le code à barres
            ' en valeur par défaut
            etiqOpt.currentCodeType = codeTypeEnum.CODE_BARRE
            ' Any code saved with no type is discarded along with it.
            etiqOpt.currentCode = ""
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' Method: SaveOptions
    ' Cette méthode sauve les paramètres de config
    '-------------------------------------------------------------------------------
    Public Sub SaveOptions()
        ' Writes the whole structure, so the code and its type are always saved together.
        ConfigurationManager.Write("EtiqConfig", etiqOpt)
    End Sub

    '-------------------------------------------------------------------------------
    ' Property : CurrentCode As String
    ' Cette propriété Read/Write permet de gérer le current code
    '-------------------------------------------------------------------------------
    Public Property CurrentCode As String
        Get
            Return etiqOpt.currentCode
        End Get
        Set(ByVal value As String)
            etiqOpt.currentCode = value
        End Set
    End Property

    '-------------------------------------------------------------------------------
    ' Property : CurrentCodeType As codeTypeEnum
    ' Cette propriété Read/Write permet de gérer le current code type
    '-------------------------------------------------------------------------------
    Public Property CurrentCodeType As codeTypeEnum
        Get
            Return etiqOpt.currentCodeType
        End Get
        Set(ByVal value As codeTypeEnum)
            ' The value is not checked. NONE is saved as it is and is only replaced by
            ' CODE_BARRE on the next LoadOptions.
            etiqOpt.currentCodeType = value
        End Set
    End Property

End Class

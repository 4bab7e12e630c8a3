Imports System.Drawing

''' <summary>
''' Shared types for extension modules: ribbon button destinations and files associated with client
''' modules.
''' </summary>
Public Module extDefs

#Region "Menu extension"

    '////////////////////////////////////////////////////////////////////////////////////////////////////
    '//                                                                                                //
    '// Destinations des boutons de menus contextuels pour la personnalisation du ruban               //
    '// Permet d'injecter des boutons et le code associé dans les menus standards de Syvoza           //
    '//                                                                                                //
    '// A définir par Syvoza et à utiliser dans un module d'extension spécifique pour le client.      //
    '//                                                                                                //
    '////////////////////////////////////////////////////////////////////////////////////////////////////
    Public Class cMenuDest
        ''' <summary>
        ''' All fields are public and no constructor validates them.
        ''' </summary>
        Public tabName As String                    ' Nom du tab
        Public tabImage As System.Drawing.Image     ' Image associée au tab
        Public groupName As String                  ' Nom du groupe
        Public buttonTitle As String                ' Nom du bouton
        ''' <summary>
        ''' The handler is kept as a name, not as a delegate.
        ''' </summary>
        Public buttonHandlerName As String          ' Nom de la fonction held par le bouton
        Public buttonBigImage As Image              ' Image du bouton
        ''' <summary>
        ''' No constructor sets this field, so it stays Nothing unless it is assigned directly.
        ''' </summary>
        Public buttonSmallImage As Image
        ''' <summary>
        ''' Only the six-argument constructor sets the tooltip.
        ''' </summary>
        Public buttonToolTip As String              ' Tooltip du bouton

        ''' <summary>
        ''' Leaves buttonTitle empty and the handler name Nothing.
        ''' </summary>
        Public Sub New(ByVal tabName As String, ByVal groupName As String)
            Me.tabName = tabName
            Me.groupName = groupName
            Me.buttonTitle = ""
            Me.buttonHandlerName = Nothing
            Me.buttonBigImage = Nothing
        End Sub

        ''' <summary>
        ''' Leaves buttonBigImage Nothing.
        ''' </summary>
        Public Sub New(ByVal tabName As String, _
                        ByVal groupName As String, _
                        ByVal buttonTitle As String, _
                        ByVal buttonHandler As String)
            Me.tabName = tabName
            Me.groupName = groupName
            Me.buttonTitle = buttonTitle
            Me.buttonHandlerName = buttonHandler
            Me.buttonBigImage = Nothing
        End Sub


        Public Sub New(ByVal tabName As String, _
                        ByVal groupName As String, _
                        ByVal buttonTitle As String, _
                        ByVal buttonHandler As String, _
                        ByVal buttonBigImage As Image)
            Me.tabName = tabName
            Me.groupName = groupName
            Me.buttonTitle = buttonTitle
            Me.buttonHandlerName = buttonHandler
            Me.buttonBigImage = buttonBigImage
        End Sub


        Public Sub New(ByVal tabName As String, _
                        ByVal groupName As String, _
                        ByVal buttonTitle As String, _
                        ByVal buttonHandler As String, _
                        ByVal buttonBigImage As Image, _
                        ByVal buttonTooltip As String)
            Me.tabName = tabName
            Me.groupName = groupName
            Me.buttonTitle = buttonTitle
            Me.buttonHandlerName = buttonHandler
            Me.buttonBigImage = buttonBigImage
            Me.buttonToolTip = buttonTooltip
        End Sub


    End Class

#End Region

#Region "Module cliente et de services associés"

    ''' <summary>
    ''' Définit la destination d'un fichier associé à une extension client
    ''' </summary>
    Public Class cExtModuleAssociatedFile
        ''' <summary>
        ''' Plain pair of paths with no checks; either one may be Nothing.
        ''' </summary>
        Public sourceFile As String
        Public destFile As String
    End Class

#End Region


End Module

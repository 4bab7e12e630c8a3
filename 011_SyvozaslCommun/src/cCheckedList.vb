Imports System.ComponentModel

''' <summary>Liste à cocher des dialogues de sélection (frmChkList…).</summary>
Public Class cCheckedList
    Inherits CheckedListBox

    Public Sub New()
        CheckOnClick = True
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        container.Add(Me)
    End Sub
End Class

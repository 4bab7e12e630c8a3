''' <summary>
''' Drives a wizard made of frmBaseWzd forms. NextDialog asks the current form for the next form's
''' class name; an empty or Nothing name stops navigation. Otherwise it creates that class once by
''' reflection in the Syvoza.Import.ImpObj namespace, initializes and caches it by name, and pushes
''' the current form on a history stack that PreviousDialog pops. Each move hides the old form,
''' shows the new one at the same position and calls OnShow.
''' </summary>
Public Class cWizardMgr
    Protected dialogList As New Hashtable
    Protected dialogOrder As New Stack

    Public Sub NextDialog(ByVal currentDialog As frmBaseWzd)
        Dim nextDialog As String
        Dim nextForm As frmBaseWzd
        Dim theClass As Type
        nextDialog = currentDialog.OnNext
        If nextDialog = Nothing Then Exit Sub
        dialogOrder.Push(currentDialog)
        theClass = Type.GetType("Syvoza.Import.ImpObj." & nextDialog)
        If dialogList.Contains(nextDialog) Then
            nextForm = CType(dialogList(nextDialog), frmBaseWzd)
        Else
            nextForm = CType(Activator.CreateInstance(theClass), frmBaseWzd)
            nextForm.Initialize()
            dialogList.Add(nextDialog, nextForm)
        End If
        currentDialog.Hide()
        nextForm.Left = currentDialog.Left
        nextForm.Top = currentDialog.Top
        nextForm.Show()
        nextForm.OnShow()
    End Sub


    Public Sub PreviousDialog(ByVal currentDialog As frmBaseWzd)
        Dim previousForm As frmBaseWzd
        previousForm = CType(dialogOrder.Pop, frmBaseWzd)
        currentDialog.OnPrevious()
        previousForm.OnShow()
        currentDialog.Hide()
        previousForm.Left = currentDialog.Left
        previousForm.Top = currentDialog.Top
        previousForm.Show()
    End Sub
End Class

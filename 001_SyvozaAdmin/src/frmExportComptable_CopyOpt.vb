''' <summary>
''' Asks how to copy account numbers: ExtendCopy is true when rbAllMags is checked, and Increment
''' returns the trimmed integer text only when chkIncrement is checked, otherwise 0.
''' </summary>
Public Class frmExportComptable_CopyOpt

    Public ReadOnly Property ExtendCopy() As Boolean
        Get
            Return rbAllMags.Checked
        End Get
    End Property

    Public ReadOnly Property Increment() As Integer
        Get
            If chkIncrement.Checked = True Then
                If slBase.Utils.IsInteger(tbIncrement.Text.Trim) Then
                    Return CInt(tbIncrement.Text.Trim)
                Else : Return 0
                End If
            Else
                Return 0
            End If
        End Get
    End Property
End Class

' Stand-in for ComponentOne C1.Data: filter conditions, fill event, row states, exception and the form-aware component bases.
Imports System.ComponentModel

Namespace C1.Data

    Public Class BaseFormAwareComponent
        Inherits Component
        Public Property BindingContextCtrl As Control
    End Class

    Public Class BaseFormAwareMarshalByValueComponent
        Inherits MarshalByValueComponent
        Public Property BindingContextCtrl As Control
    End Class

    Public Enum DataRowStateEnum
        Detached = 1
        Unchanged = 2
        Added = 4
        Deleted = 8
        DeletedCurrentVersion = 8
        Modified = 16
    End Enum

    <Flags>
    Public Enum DataViewRowStateEnum
        Added = 4
        AddedCurrent = 4
        Deleted = 8
        ModifiedCurrent = 16
        CurrentRows = 22
    End Enum

    ''' <summary>A T-SQL WHERE fragment for one table view of a data set.</summary>
    Public Class FilterCondition
        Public ReadOnly DataSet As C1DataSet, TableViewName As String, Condition As String
        Public Sub New(dataSet As C1DataSet, tableViewName As String, condition As String)
            Me.DataSet = dataSet : Me.TableViewName = tableViewName : Me.Condition = condition
        End Sub
    End Class

    Public Class FilterConditions
        Inherits CollectionBase
        Public Sub Add(c As FilterCondition)
            List.Add(c)
        End Sub
    End Class

    Public Class FillEventArgs
        Inherits EventArgs
        Public ReadOnly Property Filter As New FilterConditions
    End Class

    Public Class OperationFailureException
        Inherits Exception
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

End Namespace

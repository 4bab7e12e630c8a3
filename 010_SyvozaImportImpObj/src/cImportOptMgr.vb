' Keeps the import settings in one impOpt structure, reads and writes it whole under the
' configuration key ImportConfig, and exposes its fields as properties.
Option Explicit On
Imports Syvoza.slConfigMgr.ConfigurationManager
Imports Syvoza.slTools

Public Class cImportOptMgr
    Private tr As CBaseTrace

    Private importOptions As impOpt

    Structure impOpt
        Public databasePath As String
        Public varFieldAsCrit As Int32
        Public displayTrace As Boolean
    End Structure

    Public Sub New()
        tr = CBaseTrace.GetTracePtr
    End Sub

    Public Sub LoadOptions()
        tr.TraceFunctionEntry(False)
        ' The stored value must unbox to impOpt; anything else makes CType throw.
        Me.importOptions = CType(Read("ImportConfig"), impOpt)
        tr.TraceFunctionExit()
    End Sub

    Public Sub SaveOptions()
        Write("ImportConfig", importOptions)
    End Sub

    ''' <summary>
    ''' Only a path of Nothing fails this check; an empty string still counts as valid.
    ''' </summary>
    Public Function IsValid() As Boolean
        If Me.pathDB Is Nothing Then
            Return (False)
        End If
        Return (True)
    End Function

    Public Property pathDB() As String
        Get
            Return (importOptions.databasePath)
        End Get
        Set(ByVal value As String)
            ' The property setters change only the in-memory structure, so nothing is stored until
            ' SaveOptions is called.
            importOptions.databasePath = value
        End Set
    End Property

    Public Property varAsCrit() As Int32
        Get
            Return (importOptions.varFieldAsCrit)
        End Get
        Set(ByVal value As Int32)
            importOptions.varFieldAsCrit = value
        End Set
    End Property

    Public Property displayTrace() As Boolean
        Get
            Return (importOptions.displayTrace)
        End Get
        Set(ByVal value As Boolean)
            importOptions.displayTrace = value
        End Set
    End Property
End Class

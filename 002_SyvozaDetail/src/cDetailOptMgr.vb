' Reads the detail options (a post id and a flag for hiding the vertical bar) from the
' configuration store into one in-memory structure and exposes them as properties. LoadOptions
' must run before the properties are used. The setters change memory only, and nothing is stored
' until SaveOptions writes DetailConfig2.
Option Strict On
Option Explicit On 

Imports Syvoza.slBase
Imports Syvoza.slConfigMgr

Public Class cDetailOptMgr
    Private tr As CBaseTrace = CBaseTrace.GetTracePtr

    Public Sub LoadOptions()
        tr.TraceFunctionEntry(False)

        ' Never assigned, so it keeps the structure defaults (0 and False), which are used
        ' whenever the store returns Nothing.
        Dim detOptDef As detOpt
        ' Without DetailDBConfig.xml, and before DetailConfig2 was ever written, the options come from
        ' DetailConfig. They are then written to DetailConfig2, and DetailConfig is reset to defaults.
        If My.Computer.FileSystem.FileExists(System.Windows.Forms.Application.StartupPath & "\DetailDBConfig.xml") OrElse ConfigurationManager.Read("DetailConfig2") IsNot Nothing Then
            Dim cfg2 As Object = ConfigurationManager.Read("DetailConfig2")
            ' If DetailDBConfig.xml exists but DetailConfig2 was never written, the defaults are
            ' used. A stored object that is not a detOpt makes CType throw.
            Me.detailOptions = If(cfg2 Is Nothing, detOptDef, CType(cfg2, detOpt))
        Else
            Dim cfg As Object = ConfigurationManager.Read("DetailConfig")
            Me.detailOptions = If(cfg Is Nothing, detOptDef, CType(cfg, detOpt))
            ' Saving comes before the reset so the old values reach DetailConfig2 first. From then
            ' on, DetailConfig2 exists and later loads take the first branch.
            Me.SaveOptions()
            ConfigurationManager.Write("DetailConfig", New detOpt)
        End If
        tr.TraceFunctionExit()
    End Sub

    Public Sub SaveOptions()
        ConfigurationManager.Write("DetailConfig2", Me.detailOptions)
    End Sub

    Public Property PosteId() As Integer
        Get
            Return Me.detailOptions.m_posteId
        End Get
        Set(ByVal Value As Integer)
            Me.detailOptions.m_posteId = Value
        End Set
    End Property

    Public Property HideVertBar() As Boolean
        Get
            Return Me.detailOptions.m_hideVertBar
        End Get
        Set(ByVal Value As Boolean)
            Me.detailOptions.m_hideVertBar = Value
        End Set
    End Property

    Private detailOptions As detOpt

    Public Structure detOpt
        Public m_posteId As Integer
        Public m_hideVertBar As Boolean
    End Structure

End Class

' Stand-in for ComponentOne C1.Win.C1Command: menus (on MenuStrip) and docking tabs (on TabControl).
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Namespace C1.Win.C1Command
    ''' <summary>
    ''' Imitates menu commands and docking tabs on top of Windows Forms: each C1Command keeps its
    ''' text, tip, image, enabled and visible state and copies them into every ToolStripMenuItem it
    ''' has made, whose Tag holds the link behind it. C1CommandLinks.Build clears the commands' old
    ''' items, then fills a menu in SortOrder, and a C1CommandMenu fills its own drop-down the same
    ''' way. C1MainMenu builds its items when its holder's EndInit raises Initialized, or when its
    ''' handle is created while it has no items and no holder is initializing. C1DockingTab keeps a
    ''' SelectedIndex set between BeginInit and EndInit and applies it at EndInit, and a hidden
    ''' C1DockingTabPage is taken out of its tab control and put back at its old index.
    ''' </summary>
    Public Enum VisualStyle
        ''' <summary>
        ''' Only three of the library's visual styles are defined, so code using its other members
        ''' of this enum does not build against this imitation.
        ''' </summary>
        Custom = 0
        Office2003 = 3
        Office2007Black = 5
    End Enum
    Public Enum ButtonLookFlags
        Text = 1
    End Enum
    Public Enum TabStyleEnum
        Office2007 = 5
        Solid = 8
    End Enum

    Public Class ClickEventArgs
        Inherits EventArgs
    End Class
    Public Delegate Sub ClickEventHandler(sender As Object, e As ClickEventArgs)

    <ToolboxItem(False), DesignTimeVisible(False)>
    Public Class C1Command
        Inherits Component
        Friend ReadOnly Views As New List(Of ToolStripMenuItem)
        Private _text As String, _tip As String, _img As Image, _en As Boolean = True, _vis As Boolean = True
        Public Event Click As ClickEventHandler
        Public Property Name As String
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Sync()
            End Set
        End Property
        Public Property ToolTipText As String
            Get
                Return _tip
            End Get
            Set(value As String)
                _tip = value : Sync()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _img
            End Get
            Set(value As Image)
                _img = value : Sync()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _en
            End Get
            Set(value As Boolean)
                _en = value : Sync()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _vis
            End Get
            Set(value As Boolean)
                _vis = value : Sync()
            End Set
        End Property
        Private Sub Sync()
            For Each v In Views
                Dim l = DirectCast(v.Tag, C1CommandLink)
                v.Text = If(String.IsNullOrEmpty(l.Text), _text, l.Text) : v.ToolTipText = _tip : v.Enabled = _en : v.Available = _vis
                v.Image = If(l.ButtonLook = ButtonLookFlags.Text, Nothing, _img)
            Next
        End Sub
        Friend Overridable Function CreateView(link As C1CommandLink) As ToolStripMenuItem
            Dim v As New ToolStripMenuItem With {.Tag = link}
            AddHandler v.Click, Sub() RaiseEvent Click(Me, New ClickEventArgs())
            Views.Add(v)
            Sync()
            Return v
        End Function
        Friend Sub Unbind()
            Views.Clear()
        End Sub
    End Class

    Public Class C1CommandMenu
        Inherits C1Command
        Public ReadOnly Property CommandLinks As New C1CommandLinks
        Public Property HideNonRecentLinks As Boolean
        Public Property ShowToolTips As Boolean
        Public Property VisualStyleBase As VisualStyle
        Friend Overrides Function CreateView(link As C1CommandLink) As ToolStripMenuItem
            Dim v = MyBase.CreateView(link)
            CommandLinks.Build(v.DropDownItems)
            Return v
        End Function
    End Class

    <ToolboxItem(False), DesignTimeVisible(False)>
    Public Class C1CommandLink
        Inherits Component
        Public Property Command As C1Command
        Public Property Delimiter As Boolean
        Public Property SortOrder As Integer
        Public Property ButtonLook As ButtonLookFlags
        Public Property Text As String
    End Class

    Public Class C1CommandLinks
        Inherits Collection(Of C1CommandLink)
        Public Sub AddRange(links As C1CommandLink())
            For Each l In links : Add(l) : Next
        End Sub
        ' Menu items in SortOrder, a separator before each delimited link; unbinds the commands first.
        Friend Sub Build(target As ToolStripItemCollection)
            For Each l In Me
                If l.Command IsNot Nothing Then l.Command.Unbind()
            Next
            target.Clear()
            For Each l In Me.OrderBy(Function(x) x.SortOrder)
                If l.Command Is Nothing Then Continue For
                If l.Delimiter AndAlso target.Count > 0 Then target.Add(New ToolStripSeparator())
                target.Add(l.Command.CreateView(l))
            Next
        End Sub
    End Class

    Public Class C1Commands
        Inherits Collection(Of C1Command)
    End Class

    <ToolboxItem(False), DesignTimeVisible(False)>
    Public Class C1CommandHolder
        Inherits Component
        Implements ISupportInitialize
        Public ReadOnly Property Commands As New C1Commands
        Public Property Owner As Form
        Friend Event Initialized As EventHandler
        Friend Initializing As Boolean
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            Initializing = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Initializing = False
            RaiseEvent Initialized(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class C1MainMenu
        Inherits MenuStrip
        Private _holder As C1CommandHolder
        Public ReadOnly Property CommandLinks As New C1CommandLinks
        Public Property BackHiColor As Color
        Public Property ShowToolTips As Boolean
            Get
                Return ShowItemToolTips
            End Get
            Set(value As Boolean)
                ShowItemToolTips = value
            End Set
        End Property
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle
        Public Property CommandHolder As C1CommandHolder
            Get
                Return _holder
            End Get
            Set(value As C1CommandHolder)
                If _holder IsNot Nothing Then RemoveHandler _holder.Initialized, AddressOf Rebuild
                _holder = value
                If value IsNot Nothing Then AddHandler value.Initialized, AddressOf Rebuild
            End Set
        End Property
        Private Sub Rebuild()
            CommandLinks.Build(Items)
        End Sub
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If Items.Count = 0 AndAlso (_holder Is Nothing OrElse Not _holder.Initializing) Then Rebuild()
        End Sub
    End Class

    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize
        Private _init As Boolean, _pending As Integer = -1
        Public Property SelectedTabBold As Boolean
        Public Property TabsSpacing As Integer
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle
        Public Shadows Property SelectedIndex As Integer
            Get
                Return If(_init AndAlso _pending >= 0, _pending, MyBase.SelectedIndex)
            End Get
            Set(value As Integer)
                If _init Then _pending = value Else MyBase.SelectedIndex = Math.Min(value, TabCount - 1)
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
            If _pending >= 0 Then SelectedIndex = _pending
            _pending = -1
        End Sub
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage
        Private _owner As C1DockingTab, _index As Integer
        ' A hidden page leaves the tab control and comes back at its former place.
        Public Property TabVisible As Boolean
            Get
                Return _owner Is Nothing OrElse Parent Is _owner
            End Get
            Set(value As Boolean)
                Dim tc = TryCast(Parent, C1DockingTab)
                If Not value AndAlso tc IsNot Nothing Then
                    _owner = tc : _index = tc.TabPages.IndexOf(Me)
                    tc.TabPages.Remove(Me)
                ElseIf value AndAlso _owner IsNot Nothing AndAlso Parent Is Nothing Then
                    _owner.TabPages.Insert(Math.Min(_index, _owner.TabPages.Count), Me)
                End If
            End Set
        End Property
    End Class
End Namespace

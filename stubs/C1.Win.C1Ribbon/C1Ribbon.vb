' Stand-in for ComponentOne C1.Win.C1Ribbon: the ribbon (a strip of tab buttons over a panel of group boxes) and the status bar.
Imports System.ComponentModel
Namespace C1.Win.C1Ribbon
    ''' <summary>
    ''' AllowMinimize is stored but never read: this ribbon cannot be minimized, whereas
    ''' ComponentOne's C1Ribbon lets the user collapse it to its tab strip when the property is
    ''' true.
    ''' </summary>
    Public Class C1Ribbon
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly head As New ToolStrip With {.RenderMode = ToolStripRenderMode.System, .Dock = DockStyle.Top, .AutoSize = False, .Height = 42, .GripStyle = ToolStripGripStyle.Hidden, .CanOverflow = True}
        Private ReadOnly body As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True, .Padding = New Padding(2)}
        Private ReadOnly headViews As New List(Of KeyValuePair(Of RibbonItem, Component))
        Private ReadOnly bodyViews As New List(Of KeyValuePair(Of RibbonItem, Component))
        Private _sel As RibbonTab, _init As Boolean, _vs As VisualStyle, _qat As RibbonQat, _cfg As RibbonConfigToolBar, _app As RibbonApplicationMenu
        Public Event VisualStyleChanged As EventHandler
        Public Property AllowMinimize As Boolean = True
        Public ReadOnly Property Tabs As New RibbonTabCollection

        Public Sub New()
            Dock = DockStyle.Top
            Height = 140
            Controls.Add(body)
            Controls.Add(head)
            Tabs.Added = Sub(t) t.Ribbon = Me
            Tabs.Changed = AddressOf Rebuild
        End Sub

        Public Property QatHolder As RibbonQat
            Get
                Return _qat
            End Get
            Set(value As RibbonQat)
                _qat = Hook(value)
            End Set
        End Property
        Public Property ConfigToolBarHolder As RibbonConfigToolBar
            Get
                Return _cfg
            End Get
            Set(value As RibbonConfigToolBar)
                _cfg = Hook(value)
            End Set
        End Property
        Public Property ApplicationMenuHolder As RibbonApplicationMenu
            Get
                Return _app
            End Get
            Set(value As RibbonApplicationMenu)
                _app = value : RebuildHead()
            End Set
        End Property
        Public ReadOnly Property Qat As RibbonQat
            Get
                If _qat Is Nothing Then QatHolder = New RibbonQat
                Return _qat
            End Get
        End Property
        Public ReadOnly Property ApplicationMenu As RibbonApplicationMenu
            Get
                If _app Is Nothing Then _app = New RibbonApplicationMenu
                Return _app
            End Get
        End Property
        Private Function Hook(Of T As RibbonQat)(q As T) As T
            If q IsNot Nothing Then q.Ribbon = Me : q.Items.Changed = AddressOf RebuildHead
            RebuildHead()
            Return q
        End Function

        Public Property VisualStyle As VisualStyle
            Get
                Return _vs
            End Get
            Set(value As VisualStyle)
                If value = _vs Then Return
                _vs = value
                ' Only the back colors of the tab strip and group panel change with the style
                ' here, whereas ComponentOne's ribbon draws all its parts in the chosen theme.
                Dim c As Color = If(value = VisualStyle.Office2007Blue, Color.FromArgb(191, 219, 255), If(value = VisualStyle.Office2007Silver, Color.FromArgb(221, 224, 230), If(value = VisualStyle.Office2007Black, Color.FromArgb(160, 160, 160), SystemColors.Control)))
                head.BackColor = c : body.BackColor = ControlPaint.Light(c) : RebuildBody()
                RaiseEvent VisualStyleChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property SelectedTab As RibbonTab
            Get
                Return _sel
            End Get
            Set(value As RibbonTab)
                If value Is _sel Then Return
                _sel = value
                For Each t As RibbonTab In Tabs : t.Sync() : Next
                RebuildBody()
            End Set
        End Property

        Friend Sub CheckSelection()
            If _sel Is Nothing OrElse Not _sel.Visible OrElse Not Tabs.Contains(_sel) Then
                Dim f = Tabs.FirstOrDefault(Function(t) t.Visible AndAlso t.Enabled)
                If f Is Nothing Then f = Tabs.FirstOrDefault(Function(t) t.Visible)
                If f IsNot _sel AndAlso f IsNot Nothing Then SelectedTab = f : Return
            End If
            body.Enabled = _sel IsNot Nothing AndAlso _sel.Enabled
        End Sub

        Private Shared Sub Unbind(l As List(Of KeyValuePair(Of RibbonItem, Component)))
            For Each p In l : p.Key.Views.Remove(p.Value) : Next
            l.Clear()
        End Sub

        Friend Sub RebuildHead()
            If _init Then Return
            Unbind(headViews)
            head.Items.Clear()
            Dim bind = RibbonItem.Binder(headViews)
            ' The application menu shows here only as a label with its image and opens no
            ' drop-down, unlike ComponentOne's, which opens a menu of its items when clicked.
            If _app IsNot Nothing AndAlso (_app.SmallImage IsNot Nothing OrElse _app.LargeImage IsNot Nothing) Then
                head.Items.Add(New ToolStripLabel(If(_app.SmallImage, _app.LargeImage)))
            End If
            If _qat IsNot Nothing AndAlso _qat.Visible AndAlso _qat.Items.Count + _qat.HotItemLinks.Count > 0 Then
                _qat.AddViews(head, False, bind)
                head.Items.Add(New ToolStripSeparator())
            End If
            For Each t As RibbonTab In Tabs : t.AddViews(head, False, bind) : Next
            If _cfg IsNot Nothing AndAlso _cfg.Visible Then
                Dim n = head.Items.Count
                _cfg.AddViews(head, False, bind)
                For k = head.Items.Count - 1 To n Step -1 : head.Items(k).Alignment = ToolStripItemAlignment.Right : Next
            End If
            head.PerformLayout()
        End Sub

        Friend Sub RebuildBody()
            If _init Then Return
            Unbind(bodyViews)
            Dim old = body.Controls.Cast(Of Control).ToList()
            body.Controls.Clear()
            For Each c In old : c.Dispose() : Next
            CheckSelection()
            If _sel Is Nothing Then Return
            Dim bind = RibbonItem.Binder(bodyViews)
            body.SuspendLayout()
            For Each g As RibbonGroup In _sel.Groups
                Dim ts As New ToolStrip With {.RenderMode = ToolStripRenderMode.System, .Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden, .CanOverflow = False, .BackColor = body.BackColor}
                For Each i As RibbonItem In g.Items : i.AddViews(ts, True, bind) : Next
                Dim gb As New GroupBox With {.Height = Height - head.Height - 12, .Margin = New Padding(2, 0, 2, 0)}
                gb.Controls.Add(ts)
                gb.Width = Math.Max(ts.PreferredSize.Width, TextRenderer.MeasureText(If(g.Text, ""), gb.Font).Width) + 12
                body.Controls.Add(gb)
                bind(g, gb)
                g.Apply(gb)
            Next
            body.ResumeLayout()
            For Each gb As Control In body.Controls : gb.Controls(0).PerformLayout() : Next
        End Sub

        Friend Sub Rebuild()
            RebuildHead()
            RebuildBody()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
            Rebuild()
        End Sub
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Rebuild()
        End Sub
    End Class

    Public Class C1StatusBar
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly strip As New StatusStrip With {.Dock = DockStyle.Fill, .SizingGrip = False}
        Private ReadOnly views As New List(Of KeyValuePair(Of RibbonItem, Component))
        Private _init As Boolean
        Public ReadOnly Property LeftPaneItems As New RibbonItemCollection With {.Changed = AddressOf Rebuild}
        Public ReadOnly Property RightPaneItems As New RibbonItemCollection With {.Changed = AddressOf Rebuild}
        Public Sub New()
            Dock = DockStyle.Bottom
            Height = 22
            Controls.Add(strip)
        End Sub
        Private Sub Rebuild()
            If _init Then Return
            For Each p In views : p.Key.Views.Remove(p.Value) : Next
            views.Clear()
            strip.Items.Clear()
            Dim bind = RibbonItem.Binder(views)
            RibbonItem.AddChildren(LeftPaneItems, strip, bind)
            Dim n = strip.Items.Count
            RibbonItem.AddChildren(RightPaneItems, strip, bind)
            For k = n To strip.Items.Count - 1 : strip.Items(k).Alignment = ToolStripItemAlignment.Right : Next
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
            Rebuild()
        End Sub
    End Class
End Namespace

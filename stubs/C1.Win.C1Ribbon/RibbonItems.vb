' Stand-in for ComponentOne C1.Win.C1Ribbon: ribbon items, shown as WinForms ToolStrip items.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Namespace C1.Win.C1Ribbon
    Public Enum TextImageRelation
        ImageAboveText = 1
    End Enum
    Public Enum SupportedGroupSizing
        LargeImageOnly = 1
    End Enum

    Public Class RibbonCollection(Of T As RibbonItem)
        Inherits Collection(Of T)
        Friend Changed As Action
        Friend Added As Action(Of T)
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            item.Owners += 1
            If Added IsNot Nothing Then Added(item)
            If Changed IsNot Nothing Then Changed()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Owners -= 1
            MyBase.RemoveItem(index)
            If Changed IsNot Nothing Then Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each i As T In Me : i.Owners -= 1 : Next
            MyBase.ClearItems()
            If Changed IsNot Nothing Then Changed()
        End Sub
    End Class
    Public Class RibbonItemCollection
        Inherits RibbonCollection(Of RibbonItem)
        Public Sub ClearAndDisposeItems()
            Dim old As New List(Of RibbonItem)(Me)
            Clear()
            For Each i As RibbonItem In old
                If i.Owners = 0 Then i.Dispose()
            Next
        End Sub
    End Class
    Public Class RibbonTabCollection
        Inherits RibbonCollection(Of RibbonTab)
    End Class
    Public Class RibbonGroupCollection
        Inherits RibbonCollection(Of RibbonGroup)
    End Class

    <ToolboxItem(False), DesignTimeVisible(False)>
    Public MustInherit Class RibbonItem
        Inherits Component
        Friend Owners As Integer
        Friend Ribbon As C1Ribbon
        Friend ReadOnly Views As New List(Of Component)
        Private _text As String, _tip As String, _en As Boolean = True, _vis As Boolean = True, _small As Image, _large As Image
        Private _id As String
        ''' <summary>Identifiant de l'élément ; son nom tant qu'aucun n'est donné.</summary>
        Public Property ID As String
            Get
                Return If(_id, Name)
            End Get
            Set(ByVal value As String)
                _id = value
            End Set
        End Property
        Public Property Name As String
        ''' <summary>
        ''' TextImageRelation is stored but Apply never reads it: here the image goes above the text
        ''' only for large views in groups that have a large image, whereas ComponentOne places it
        ''' by this property.
        ''' </summary>
        Public Property TextImageRelation As TextImageRelation
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Sync()
            End Set
        End Property
        Public Property ToolTip As String
            Get
                Return _tip
            End Get
            Set(value As String)
                _tip = value : Sync()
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
        Public Overridable Property Visible As Boolean
            Get
                Return _vis
            End Get
            Set(value As Boolean)
                _vis = value : Sync()
            End Set
        End Property
        Public Property SmallImage As Image
            Get
                Return _small
            End Get
            Set(value As Image)
                _small = value : Sync()
            End Set
        End Property
        Public Property LargeImage As Image
            Get
                Return _large
            End Get
            Set(value As Image)
                _large = value : Sync()
            End Set
        End Property

        Friend Sub Sync()
            For Each v As Component In Views : Apply(v) : Next
        End Sub
        ' Views in groups carry Tag = True and show the large image.
        Friend Overridable Sub Apply(v As Component)
            Dim t = TryCast(v, ToolStripItem)
            If t Is Nothing Then
                Dim c = DirectCast(v, Control)
                c.Text = _text : c.Enabled = _en : c.Visible = _vis
                Return
            End If
            t.Text = _text : t.ToolTipText = If(_tip, _text) : t.Enabled = _en : t.Available = _vis
            Dim large As Boolean = TypeOf t.Tag Is Boolean AndAlso CBool(t.Tag)
            t.Image = If(large AndAlso _large IsNot Nothing, _large, If(_small, If(TypeOf t.Owner Is ToolStripDropDown, Nothing, _large)))
            t.ImageScaling = ToolStripItemImageScaling.None
            t.TextImageRelation = If(large AndAlso _large IsNot Nothing, Windows.Forms.TextImageRelation.ImageAboveText, Windows.Forms.TextImageRelation.ImageBeforeText)
            ' The quick-access bar shows images only; a blank placeholder image leaves the text shown.
            If Not large AndAlso Not TypeOf t.Owner Is ToolStripDropDown AndAlso t.Image IsNot Nothing AndAlso Not IsBlank(t.Image) Then t.DisplayStyle = ToolStripItemDisplayStyle.Image
        End Sub
        Private Shared Function IsBlank(img As Image) As Boolean
            Dim b = TryCast(img, Bitmap)
            If b Is Nothing Then Return False
            For x = 0 To b.Width - 1
                For y = 0 To b.Height - 1
                    If b.GetPixel(x, y).A <> 0 Then Return False
                Next
            Next
            Return True
        End Function
        ' Builds the ToolStrip item(s) showing this item; bind registers each so that later changes reach it.
        Friend Overridable Sub AddViews(target As ToolStrip, large As Boolean, bind As Action(Of RibbonItem, Component))
            Dim v = CreateView(TypeOf target Is ToolStripDropDown)
            If v Is Nothing Then Return
            v.Tag = large
            target.Items.Add(v)
            bind(Me, v)
            Apply(v)
        End Sub
        Friend Overridable Function CreateView(inMenu As Boolean) As ToolStripItem
            Return New ToolStripLabel()
        End Function
        Friend Shared Function Binder(l As List(Of KeyValuePair(Of RibbonItem, Component))) As Action(Of RibbonItem, Component)
            Return Sub(i, v)
                       i.Views.Add(v)
                       l.Add(New KeyValuePair(Of RibbonItem, Component)(i, v))
                   End Sub
        End Function
        Friend Shared Sub AddChildren(items As IEnumerable(Of RibbonItem), target As ToolStrip, bind As Action(Of RibbonItem, Component))
            For Each i As RibbonItem In items : i.AddViews(target, False, bind) : Next
        End Sub

        Public Shared Operator =(a As RibbonItem, b As RibbonItem) As Boolean
            Return a Is b
        End Operator
        Public Shared Operator <>(a As RibbonItem, b As RibbonItem) As Boolean
            Return a IsNot b
        End Operator
    End Class

    Public Class RibbonButton
        Inherits RibbonItem
        Public Event Click As EventHandler
        ''' <summary>
        ''' SupportedGroupSizing is stored but ignored in this stub, so a button never changes size
        ''' when its group narrows, unlike ComponentOne, which resizes group items by it.
        ''' </summary>
        Public Property SupportedGroupSizing As SupportedGroupSizing
        Friend Overridable Sub PerformClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
        Friend Overrides Function CreateView(inMenu As Boolean) As ToolStripItem
            Dim v As ToolStripItem = If(inMenu, New ToolStripMenuItem(), New ToolStripButton())
            AddHandler v.Click, Sub() PerformClick()
            Return v
        End Function
    End Class

    Public Class RibbonToggleButton
        Inherits RibbonButton
        Friend Group As RibbonToggleGroup
        Private _pressed As Boolean
        Public Property Pressed As Boolean
            Get
                Return _pressed
            End Get
            Set(value As Boolean)
                _pressed = value
                If value AndAlso Group IsNot Nothing Then
                    For Each o In Group.Items
                        Dim tb = TryCast(o, RibbonToggleButton)
                        If tb IsNot Nothing AndAlso tb IsNot Me AndAlso tb.Pressed Then tb.Pressed = False
                    Next
                End If
                Sync()
            End Set
        End Property
        Friend Overrides Sub PerformClick()
            Pressed = If(Group IsNot Nothing, True, Not _pressed)
            MyBase.PerformClick()
        End Sub
        Friend Overrides Sub Apply(v As Component)
            MyBase.Apply(v)
            Dim m = TryCast(v, ToolStripMenuItem)
            If m IsNot Nothing Then m.Checked = _pressed
            Dim b = TryCast(v, ToolStripButton)
            If b IsNot Nothing Then b.Checked = _pressed
        End Sub
    End Class

    Public Class RibbonSplitButton
        Inherits RibbonButton
        Public ReadOnly Property Items As New RibbonItemCollection
        Public Property DroppedDown As Boolean
            Get
                For Each v In Views
                    If TypeOf v Is ToolStripDropDownItem AndAlso DirectCast(v, ToolStripDropDownItem).DropDown.Visible Then Return True
                Next
                Return False
            End Get
            Set(value As Boolean)
                For Each v In Views
                    Dim d = TryCast(v, ToolStripDropDownItem)
                    If d Is Nothing OrElse d.Owner Is Nothing OrElse Not d.Owner.Visible Then Continue For
                    If value Then d.ShowDropDown() Else d.HideDropDown()
                    Exit For
                Next
            End Set
        End Property
        Friend Overrides Sub AddViews(target As ToolStrip, large As Boolean, bind As Action(Of RibbonItem, Component))
            Dim v As ToolStripDropDownItem
            If TypeOf target Is ToolStripDropDown Then
                v = New ToolStripMenuItem()
            Else
                Dim sb As New ToolStripSplitButton()
                AddHandler sb.ButtonClick, Sub() PerformClick()
                v = sb
            End If
            v.Tag = large
            target.Items.Add(v)
            bind(Me, v)
            Apply(v)
            AddChildren(Items, v.DropDown, bind)
        End Sub
    End Class

    Public Class RibbonMenu
        Inherits RibbonItem
        Public ReadOnly Property Items As New RibbonItemCollection
        Friend Overrides Sub AddViews(target As ToolStrip, large As Boolean, bind As Action(Of RibbonItem, Component))
            Dim v As ToolStripDropDownItem = If(TypeOf target Is ToolStripDropDown, New ToolStripMenuItem(), New ToolStripDropDownButton())
            v.Tag = large
            target.Items.Add(v)
            bind(Me, v)
            Apply(v)
            AddChildren(Items, v.DropDown, bind)
        End Sub
    End Class

    Public Class RibbonToggleGroup
        Inherits RibbonItem
        Public ReadOnly Property Items As New RibbonItemCollection With {
            .Added = Sub(i) If TypeOf i Is RibbonToggleButton Then DirectCast(i, RibbonToggleButton).Group = Me}
        Friend Overrides Sub AddViews(target As ToolStrip, large As Boolean, bind As Action(Of RibbonItem, Component))
            For Each i As RibbonItem In Items : i.AddViews(target, large, bind) : Next
        End Sub
    End Class

    Public Class RibbonSeparator
        Inherits RibbonItem
        Friend Overrides Function CreateView(inMenu As Boolean) As ToolStripItem
            Return New ToolStripSeparator()
        End Function
    End Class

    Public Class RibbonLabel
        Inherits RibbonItem
    End Class

    Public Class RibbonToolBar
        Inherits RibbonItem
        ''' <summary>
        ''' The empty body means a toolbar and anything it would hold never appear in this stub,
        ''' unlike ComponentOne's RibbonToolBar, which shows its items as a row inside its group.
        ''' </summary>
        Friend Overrides Sub AddViews(target As ToolStrip, large As Boolean, bind As Action(Of RibbonItem, Component))
        End Sub
    End Class

    Public Class RibbonGroup
        Inherits RibbonItem
        Public ReadOnly Property Items As New RibbonItemCollection
    End Class

    Public Class RibbonTab
        Inherits RibbonItem
        Private _img As Image
        Public ReadOnly Property Groups As New RibbonGroupCollection
        Public Property Image As Image
            Get
                Return _img
            End Get
            Set(value As Image)
                _img = value : SmallImage = value
            End Set
        End Property
        Public Property Selected As Boolean
            Get
                Return Ribbon IsNot Nothing AndAlso Ribbon.SelectedTab Is Me
            End Get
            Set(value As Boolean)
                If value AndAlso Ribbon IsNot Nothing Then Ribbon.SelectedTab = Me
            End Set
        End Property
        Friend Overrides Sub Apply(v As Component)
            MyBase.Apply(v)
            Dim b = TryCast(v, ToolStripButton)
            If b IsNot Nothing Then b.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText : b.Checked = Selected
            If Ribbon IsNot Nothing Then Ribbon.CheckSelection()
        End Sub
        Friend Overrides Function CreateView(inMenu As Boolean) As ToolStripItem
            Dim b As New ToolStripButton()
            AddHandler b.Click, Sub() Selected = True
            Return b
        End Function
    End Class

    Public Class RibbonQat
        Inherits RibbonItem
        Public Overrides Property Visible As Boolean
            Get
                Return MyBase.Visible
            End Get
            Set(value As Boolean)
                MyBase.Visible = value
                If Ribbon IsNot Nothing Then Ribbon.RebuildHead()
            End Set
        End Property
        Public ReadOnly Property Items As New RibbonItemCollection
        Public ReadOnly Property HotItemLinks As New RibbonItemCollection
        ' The bar shows its items, then a drop-down of its hot item links: each one, checked while on the bar, is put on it or taken off by a click.
        Friend Overrides Sub AddViews(target As ToolStrip, large As Boolean, bind As Action(Of RibbonItem, Component))
            If Not Visible Then Return
            AddChildren(Items, target, bind)
            If HotItemLinks.Count = 0 Then Return
            Dim menu As New ToolStripDropDownButton With {.ToolTipText = "Personnaliser la barre d'outils Accès rapide"}
            For Each i As RibbonItem In HotItemLinks
                If TypeOf i Is RibbonSeparator Then menu.DropDownItems.Add(New ToolStripSeparator()) : Continue For
                Dim m As New ToolStripMenuItem(i.Text, i.SmallImage) With {.Checked = Items.Contains(i)}
                AddHandler m.Click, Sub() If Items.Contains(i) Then Items.Remove(i) Else Items.Add(i)
                menu.DropDownItems.Add(m)
            Next
            target.Items.Add(menu)
        End Sub
    End Class

    Public Class RibbonConfigToolBar
        Inherits RibbonQat
    End Class

    Public Class RibbonApplicationMenu
        Inherits RibbonItem
        ''' <summary>
        ''' DropDownWidth is kept but never used, since this stub shows no drop-down for the
        ''' application menu.
        ''' </summary>
        Public Property DropDownWidth As Integer = 200
    End Class
End Namespace

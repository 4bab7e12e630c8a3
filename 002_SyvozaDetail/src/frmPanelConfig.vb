' Configuration dialog where the user picks a left and a right panel from two bound lists, ticks
' information items in a checked list, and sets two hide options. The caller passes the item lists
' and the starting tab to the constructor, writes the current settings through the properties,
' shows the dialog, then reads them back. In the panel properties 0 means no panel, and the info
' selection travels as item IDs joined by "|".
Imports Syvoza.slCommun.Utils

Imports Syvoza.slBase
Imports Syvoza.slCommun.defs

Public Class frmPanelConfig
	Inherits frmBaseDlg

	Sub New()

		' Cet appel est requis par le concepteur.
		InitializeComponent()
	End Sub

	Sub New(arrayPanelLeft As ArrayList, arrayPanelRight As ArrayList, lstinfos As ArrayList, startPanel As Integer)

		' Cet appel est requis par le concepteur.
		InitializeComponent()

		' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
		C1DockingTab1.SelectedIndex = startPanel

		' Display and value members are set before DataSource so the binding shows Value as text
		' and returns ID as SelectedValue.
		Me.lstPanelLeft.DisplayMember = "Value"
		Me.lstPanelLeft.ValueMember = "ID"
		Me.lstPanelLeft.DataSource = arrayPanelLeft

		Me.lstPanelRight.DisplayMember = "Value"
		Me.lstPanelRight.ValueMember = "ID"
		Me.lstPanelRight.DataSource = arrayPanelRight

		Me.chkLstInfos.DisplayMember = "Value"
		Me.chkLstInfos.ValueMember = "ID"
		Me.chkLstInfos.DataSource = lstinfos

		SetTabVisualStyle(C1DockingTab1)
	End Sub

	Public Property LeftPanel As Integer
		Get
			' A ticked None box overrides whatever the list has selected.
			If Me.chkLeftNone.Checked Then Return 0

			Return Me.lstPanelLeft.SelectedValue
		End Get
		Set(value As Integer)
			If value = 0 Then
				Me.chkLeftNone.Checked = True
			Else
				Me.lstPanelLeft.SelectedValue = value
			End If
		End Set
	End Property
	Public Property RightPanel As Integer
		Get
			If Me.chkRightNone.Checked Then Return 0

			Return Me.lstPanelRight.SelectedValue
		End Get
		Set(value As Integer)
			If value = 0 Then
				Me.chkRightNone.Checked = True
			Else
				Me.lstPanelRight.SelectedValue = value
			End If
		End Set
	End Property
	Public Property InfoList As String
		Get
			Dim chkitem As cListItem
			' IDs follow the order of the items in the checked list and are joined with the "|"
			' separator the setter splits on, so ticking items 3 and 7, with 3 listed first, gives
			' "3|7".
			Dim elist As IEnumerator = Me.chkLstInfos.CheckedItems.GetEnumerator
			Dim lst As New cStringSeparator("|")

			While elist.MoveNext
				chkitem = elist.Current
				lst.AddElement(chkitem.ID)
			End While

			Return lst.Build()
		End Get
		Set(value As String)
			Dim items() As String
			Dim itemTxt As String
			Dim itemID As Integer
			Dim i As Integer

			' An empty string leaves every box as it is instead of clearing ticks.
			If value.Length = 0 Then
				Exit Property
			End If

			items = value.Split("|"c)

			For Each itemTxt In items
				' Each piece is converted to Integer implicitly, so a non-numeric piece throws.
				itemID = itemTxt
				For i = 0 To Me.chkLstInfos.Items.Count - 1
					' Only the first item with that ID is ticked, and IDs that match no item are
					' skipped.
					If CType(Me.chkLstInfos.Items(i), cListItem).ID = itemID Then
						Me.chkLstInfos.SetItemChecked(i, True)
						Exit For
					End If
				Next
			Next
		End Set
	End Property

	Public Property HideTracePanel As Boolean
		Get
			Return Me.chkHideTrace.Checked
		End Get
		Set(value As Boolean)
			' With the acSyvoza right, the trace panel is always hidden and the box is removed,
			' whatever value is passed.
			If gAdminOptMgr.HasRight(PosteAccess.acSyvoza) Then
				Me.chkHideTrace.Checked = True
				Me.chkHideTrace.Visible = False
			Else
				Me.chkHideTrace.Checked = value
			End If
		End Set
	End Property
	Public Property HideLowerPanels As Boolean
		Get
			Return Me.chkHideLowerPanels.Checked
		End Get
		Set(value As Boolean)
			Me.chkHideLowerPanels.Checked = value
		End Set
	End Property
End Class

' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): CellStyle and CellStyleCollection.
Imports System.ComponentModel
Imports System.Globalization
Namespace C1.Win.C1FlexGrid
    ''' <summary>A set of display attributes; unset ones come from the Normal style and the grid.</summary>
    Public Class CellStyle
        ''' <summary>
        ''' Only the six attributes below exist in this stub, and ParseDef reads only those keys;
        ''' C1FlexGrid's CellStyle also has others, such as Border, Margins, ImageAlign and
        ''' DataType.
        ''' </summary>
        Friend ReadOnly P As New Dictionary(Of String, Object)
        Friend _coll As CellStyleCollection
        Private ReadOnly _name As String

        Friend Sub New(name As String, coll As CellStyleCollection)
            _name = name : _coll = coll
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Private Function G(key As String) As Object
            Dim v As Object = Nothing
            If P.TryGetValue(key, v) Then Return v
            If _coll IsNot Nothing Then Return _coll.Fallback(key, Me)
            Return Nothing
        End Function
        Private Sub S(key As String, v As Object)
            P(key) = v
            If _coll IsNot Nothing Then _coll.Changed()
        End Sub

        Public Property BackColor As Color
            Get
                Return CType(G("BackColor"), Color)
            End Get
            Set(value As Color)
                S("BackColor", value)
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return CType(G("ForeColor"), Color)
            End Get
            Set(value As Color)
                S("ForeColor", value)
            End Set
        End Property
        Public Property Font As Font
            Get
                Return CType(G("Font"), Font)
            End Get
            Set(value As Font)
                S("Font", value)
            End Set
        End Property
        Public Property TextAlign As TextAlignEnum
            Get
                Return CType(G("TextAlign"), TextAlignEnum)
            End Get
            Set(value As TextAlignEnum)
                S("TextAlign", value)
            End Set
        End Property
        Public Property Format As String
            Get
                Return CStr(G("Format"))
            End Get
            Set(value As String)
                S("Format", value)
            End Set
        End Property
        Public Property WordWrap As Boolean
            Get
                Return CBool(G("WordWrap"))
            End Get
            Set(value As Boolean)
                S("WordWrap", value)
            End Set
        End Property

        ''' <summary>Copies every attribute set in source onto this style.</summary>
        Public Sub MergeWith(source As CellStyle)
            If source Is Nothing Then Return
            For Each kv In source.P
                P(kv.Key) = kv.Value
            Next
            If _coll IsNot Nothing Then _coll.Changed()
        End Sub

        ''' <summary>Reads "Key:Value;Key:Value;" as written in StyleInfo strings.</summary>
        Friend Sub ParseDef(def As String)
            For Each part In def.Split(";"c)
                Dim i = part.IndexOf(":"c)
                If i <= 0 Then Continue For
                Dim k = part.Substring(0, i).Trim(), v = part.Substring(i + 1).Trim()
                Try
                    Select Case k
                        Case "BackColor", "ForeColor"
                            P(k) = CType(New ColorConverter().ConvertFromInvariantString(v), Color)
                        Case "Font"
                            P(k) = CType(New FontConverter().ConvertFromInvariantString(v), Font)
                        Case "TextAlign"
                            P(k) = [Enum].Parse(GetType(TextAlignEnum), v)
                        Case "Format"
                            P(k) = v
                        Case "WordWrap"
                            P(k) = Boolean.Parse(v)
                    End Select
                Catch ex As Exception
                End Try
            Next
        End Sub
    End Class

    ''' <summary>The grid's named styles, with the built-in ones (Normal, Fixed, Highlight, ...).</summary>
    Public Class CellStyleCollection
        Implements IEnumerable
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _order As New List(Of CellStyle)
        Friend _grid As C1FlexGrid

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
            For Each n In {"Normal", "Alternate", "Fixed", "Highlight", "Focus", "NewRow", "EmptyArea", "GrandTotal",
                           "Subtotal0", "Subtotal1", "Subtotal2", "Subtotal3", "Subtotal4", "Subtotal5"}
                Add(n)
            Next
            Fixed.P("BackColor") = SystemColors.Control : Fixed.P("ForeColor") = SystemColors.ControlText
            Highlight.P("BackColor") = SystemColors.Highlight : Highlight.P("ForeColor") = SystemColors.HighlightText
            EmptyArea.P("BackColor") = SystemColors.AppWorkspace
            Item("GrandTotal").P("BackColor") = Color.Black : Item("GrandTotal").P("ForeColor") = Color.White
            Item("Subtotal0").P("BackColor") = SystemColors.ControlDarkDark : Item("Subtotal0").P("ForeColor") = Color.White
            Item("Subtotal1").P("BackColor") = SystemColors.ControlDark : Item("Subtotal1").P("ForeColor") = Color.White
            For i = 2 To 5
                Item("Subtotal" & i).P("BackColor") = SystemColors.Control
            Next
        End Sub

        ''' <summary>Builds the collection from a StyleInfo string: "Name{Key:Value;...}" entries.</summary>
        Public Sub New(styleDef As String)
            Me.New(CType(Nothing, C1FlexGrid))
            Parse(styleDef)
        End Sub

        Friend Sub Parse(styleDef As String)
            If String.IsNullOrEmpty(styleDef) Then Return
            For Each entry In styleDef.Split({ControlChars.Tab, "}"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim i = entry.IndexOf("{"c)
                If i <= 0 Then Continue For
                Dim n = entry.Substring(0, i).Trim()
                Dim st = If(Item(n), Add(n))
                Dim def = entry.Substring(i + 1)
                st.ParseDef(def)
            Next
            Changed()
        End Sub

        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                _styles.TryGetValue(name, s)
                Return s
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _order.Count
            End Get
        End Property
        Public ReadOnly Property Normal As CellStyle
            Get
                Return Item("Normal")
            End Get
        End Property
        Public ReadOnly Property Alternate As CellStyle
            Get
                Return Item("Alternate")
            End Get
        End Property
        Public ReadOnly Property Fixed As CellStyle
            Get
                Return Item("Fixed")
            End Get
        End Property
        Public ReadOnly Property Highlight As CellStyle
            Get
                Return Item("Highlight")
            End Get
        End Property
        Public ReadOnly Property Focus As CellStyle
            Get
                Return Item("Focus")
            End Get
        End Property
        Public ReadOnly Property NewRow As CellStyle
            Get
                Return Item("NewRow")
            End Get
        End Property
        Public ReadOnly Property EmptyArea As CellStyle
            Get
                Return Item("EmptyArea")
            End Get
        End Property

        ''' <summary>Adds a named style; an existing style of that name is returned as it is.</summary>
        Public Function Add(name As String) As CellStyle
            Dim s = Item(name)
            If s IsNot Nothing Then Return s
            s = New CellStyle(name, Me)
            _styles(name) = s : _order.Add(s)
            Return s
        End Function
        Public Function Add(name As String, basedOn As CellStyle) As CellStyle
            Dim isNew = Item(name) Is Nothing
            Dim s = Add(name)
            If isNew Then s.MergeWith(basedOn)
            Return s
        End Function

        Friend Function NewStyle() As CellStyle
            Return New CellStyle(Nothing, Me)
        End Function

        Friend Function Fallback(key As String, st As CellStyle) As Object
            Dim v As Object = Nothing
            Dim n = Normal
            If n IsNot Nothing AndAlso st IsNot n AndAlso n.P.TryGetValue(key, v) Then Return v
            Select Case key
                Case "BackColor" : Return If(_grid Is Nothing, SystemColors.Window, _grid.BackColor)
                Case "ForeColor" : Return If(_grid Is Nothing, SystemColors.WindowText, _grid.ForeColor)
                Case "Font" : Return If(_grid Is Nothing, Control.DefaultFont, _grid.Font)
                Case "TextAlign" : Return TextAlignEnum.GeneralCenter
                Case "Format" : Return ""
                Case "WordWrap" : Return False
            End Select
            Return Nothing
        End Function

        Friend Sub Changed()
            If _grid IsNot Nothing Then _grid.Repaint()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _order.GetEnumerator()
        End Function
    End Class
End Namespace

' Stand-in for ComponentOne C1.Win.C1Input: typed text boxes, labels and a date edit with a drop-down calendar, on WinForms TextBox/Label/MonthCalendar.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Globalization
Namespace C1.Win.C1Input
    Public Enum FormatTypeEnum
        GeneralNumber = 1
        Currency = 2
        Numeric0 = 3
        CustomFormat = 4
        Percent = 5
    End Enum
    <Flags> Public Enum NumericInputKeyFlags
        None = 0
    End Enum
    <Flags> Public Enum PostValidationInheritFlags
        None = 0
    End Enum

    <Serializable> Public Class ValueInterval
        Public Property MinValue As Object
        Public Property MaxValue As Object
    End Class
    Public Class ValueIntervalCollection
        Inherits Collection(Of ValueInterval)
        Public Sub AddRange(items As ValueInterval())
            For Each i In items
                If i IsNot Nothing Then Add(i)
            Next
        End Sub
    End Class
    <TypeConverter(GetType(ExpandableObjectConverter))> Public Class ErrorInfo
        Public Property ErrorMessage As String
        Public Property ErrorMessageCaption As String
    End Class
    <TypeConverter(GetType(ExpandableObjectConverter))> Public Class PostValidation
        Public Property ErrorMessage As String
        Public Property Inherit As PostValidationInheritFlags
        Public ReadOnly Property Intervals As New ValueIntervalCollection
    End Class
    <TypeConverter(GetType(ExpandableObjectConverter))> Public Class UIStrings
        Public Property Content As String()
    End Class
    <TypeConverter(GetType(ExpandableObjectConverter))> Public Class DropDownCalendar
        Friend ReadOnly Month As New MonthCalendar With {.MaxSelectionCount = 1}
        Public Property ShowClearButton As Boolean = True
        Public Property ImeMode As ImeMode
        Public ReadOnly Property UIStrings As New UIStrings
        Public Shared Widening Operator CType(c As DropDownCalendar) As MonthCalendar
            Return c.Month
        End Operator
        Public Property ShowToday As Boolean
            Get
                Return Month.ShowToday
            End Get
            Set(value As Boolean)
                Month.ShowToday = value
            End Set
        End Property
    End Class

    Friend Module Fmt
        Friend Function ToText(v As Object, ft As FormatTypeEnum, custom As String) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Dim f = TryCast(v, IFormattable)
            If f Is Nothing Then Return v.ToString()
            Select Case ft
                Case FormatTypeEnum.CustomFormat : Return f.ToString(custom, Nothing)
                Case FormatTypeEnum.Currency : Return f.ToString("C", Nothing)
                Case FormatTypeEnum.Numeric0 : Return f.ToString("N0", Nothing)
                Case FormatTypeEnum.GeneralNumber : Return f.ToString("G", Nothing)
                Case FormatTypeEnum.Percent : Return f.ToString("P", Nothing)
            End Select
            Return If(TypeOf v Is Date, CDate(v).ToShortDateString(), f.ToString(Nothing, Nothing))
        End Function
        ' Converts v to t (current culture, '.' taken as the decimal separator too; custom "P": text in percent); Nothing when it cannot.
        Friend Function Convert(v As Object, t As Type, Optional custom As String = Nothing) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            If t Is Nothing OrElse t Is GetType(Object) OrElse t.IsInstanceOfType(v) Then Return v
            Dim s = TryCast(v, String)
            If s IsNot Nothing Then
                s = s.Trim()
                If s = "" Then Return DBNull.Value
                If t Is GetType(Date) Then
                    Dim d As Date
                    If custom IsNot Nothing AndAlso Date.TryParseExact(s, custom, Nothing, DateTimeStyles.AllowWhiteSpaces, d) Then Return d
                    Return If(Date.TryParse(s, d), CObj(d), Nothing)
                End If
                If t IsNot GetType(String) Then
                    Dim nf = CultureInfo.CurrentCulture.NumberFormat
                    s = s.Replace(nf.CurrencySymbol, "").Replace(" ", "").Replace(ChrW(160), "").Replace(ChrW(&H202F), "").Replace(".", nf.NumberDecimalSeparator).Trim()
                    v = s
                    Dim d As Decimal
                    If custom = "P" AndAlso Decimal.TryParse(s.Replace("%", ""), NumberStyles.Number, CultureInfo.CurrentCulture, d) Then v = d / 100D
                End If
            End If
            Try
                Return System.Convert.ChangeType(v, t, CultureInfo.CurrentCulture)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Module

    Public Class C1TextBox
        Inherits TextBox
        Implements ISupportInitialize
        Private _value As Object = DBNull.Value, _type As Type = GetType(String), _init As Boolean, _setting As Boolean, _dirty As Boolean
        Private _ft As FormatTypeEnum, _custom As String
        Public Event ValueChanged As EventHandler
        Public Property Label As Control
        ''' <summary>
        ''' Only stored in this stub: OnKeyPress filters keys by DataType alone. In C1Input these
        ''' flags choose which extra keys numeric input accepts.
        ''' </summary>
        Public Property NumericInputKeys As NumericInputKeyFlags
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> Public ReadOnly Property ErrorInfo As New ErrorInfo
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> Public ReadOnly Property PostValidation As New PostValidation

        Public Property DataType As Type
            Get
                Return _type
            End Get
            Set(value As Type)
                _type = If(value, GetType(String)) : ShowValue()
            End Set
        End Property
        Public Property FormatType As FormatTypeEnum
            Get
                Return _ft
            End Get
            Set(value As FormatTypeEnum)
                _ft = value : ShowValue()
            End Set
        End Property
        Public Property CustomFormat As String
            Get
                Return _custom
            End Get
            Set(value As String)
                _custom = value : ShowValue()
            End Set
        End Property
        Private ReadOnly Property ParseFormat As String
            Get
                Return If(_ft = FormatTypeEnum.CustomFormat, _custom, If(_ft = FormatTypeEnum.Percent, "P", Nothing))
            End Get
        End Property

        ' The typed text when it reads as DataType, otherwise the last accepted value.
        <Bindable(True)> Public Property Value As Object
            Get
                If _type Is GetType(String) Then Return If(Text = "" AndAlso IsDBNull(_value), _value, Text)
                If Not _dirty Then Return _value
                Dim v = Fmt.Convert(Text, _type, ParseFormat)
                Return If(v, _value)
            End Get
            Set(value As Object)
                Dim v = Fmt.Convert(value, _type, ParseFormat)
                If v Is Nothing Then v = If(value, DBNull.Value)
                Dim changed = Not Object.Equals(v, _value)
                _value = v
                ShowValue()
                If changed Then OnValueChanged(EventArgs.Empty)
            End Set
        End Property
        Protected Overridable Sub OnValueChanged(e As EventArgs)
            If Not _init Then RaiseEvent ValueChanged(Me, e)
        End Sub
        Private Sub ShowValue()
            _setting = True
            Text = Fmt.ToText(_value, _ft, _custom)
            _setting = False
            _dirty = False
        End Sub
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            If Not _setting Then _dirty = True
            MyBase.OnTextChanged(e)
        End Sub

        ' Reads the text as DataType, checks it against PostValidation.Intervals and accepts it, else shows ErrorInfo and restores the last value.
        Public Function ValidateText() As Boolean
            If Not _dirty Then Return True
            Dim v = Fmt.Convert(Text, _type, ParseFormat)
            If v IsNot Nothing AndAlso Not IsDBNull(v) Then
                For Each i In PostValidation.Intervals
                    Dim c = TryCast(v, IComparable)
                    If c Is Nothing Then Continue For
                    If (i.MinValue IsNot Nothing AndAlso c.CompareTo(Fmt.Convert(i.MinValue, _type)) < 0) OrElse
                       (i.MaxValue IsNot Nothing AndAlso c.CompareTo(Fmt.Convert(i.MaxValue, _type)) > 0) Then v = Nothing
                Next
            End If
            If v Is Nothing Then
                Dim msg = If(PostValidation.ErrorMessage, ErrorInfo.ErrorMessage)
                If Not String.IsNullOrEmpty(msg) Then MessageBox.Show(Me, msg, ErrorInfo.ErrorMessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ShowValue()
                Return False
            End If
            Value = v
            Return True
        End Function
        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            ValidateText()
            MyBase.OnValidating(e)
        End Sub
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse Me.ReadOnly Then Return
            Select Case Type.GetTypeCode(_type)
                Case TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Byte
                    e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "-"c)
                Case TypeCode.Double, TypeCode.Decimal, TypeCode.Single
                    e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse "-.,".IndexOf(e.KeyChar) >= 0)
            End Select
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
        End Sub
    End Class

    Public Class C1NumericEdit
        Inherits C1TextBox
        Public Sub New()
            DataType = GetType(Decimal)
            TextAlign = HorizontalAlignment.Right
        End Sub
    End Class

    Public Class C1DateEdit
        Inherits C1TextBox
        Private ReadOnly drop As New ToolStripDropDown With {.Padding = Padding.Empty}
        Private ReadOnly btn As New Button With {.Dock = DockStyle.Right, .Width = 18, .FlatStyle = FlatStyle.Flat, .TabStop = False, .Cursor = Cursors.Default}
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> Public ReadOnly Property Calendar As New DropDownCalendar
        Public Sub New()
            DataType = GetType(Date)
            Controls.Add(btn)
            drop.Items.Add(New ToolStripControlHost(Calendar.Month))
            ' The caption is fixed in this stub, and Calendar.UIStrings is never read. In C1Input,
            ' UIStrings sets the text shown on the drop-down calendar's buttons.
            Dim clear As New ToolStripButton("Effacer")
            drop.Items.Add(clear)
            AddHandler clear.Click, Sub()
                                        drop.Close()
                                        Value = DBNull.Value
                                    End Sub
            AddHandler drop.Opening, Sub() clear.Available = Calendar.ShowClearButton
            AddHandler btn.Click, Sub() DropDown()
            AddHandler btn.Paint, Sub(s, e)
                                      Dim x = btn.Width \ 2, y = btn.Height \ 2
                                      e.Graphics.FillPolygon(Brushes.Black, {New Point(x - 4, y - 2), New Point(x + 4, y - 2), New Point(x, y + 2)})
                                  End Sub
            AddHandler Calendar.Month.DateSelected, Sub(s, e)
                                                       drop.Close()
                                                       Value = e.Start.Date
                                                       Focus()
                                                   End Sub
        End Sub
        Private Sub DropDown()
            If Me.ReadOnly OrElse Not Enabled Then Return
            Dim d = Fmt.Convert(Value, GetType(Date))
            If TypeOf d Is Date Then Calendar.Month.SetDate(CDate(d))
            drop.Show(Me, New Point(0, Height))
        End Sub
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.F4 OrElse (e.Alt AndAlso e.KeyCode = Keys.Down) Then DropDown() : e.Handled = True
        End Sub
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsLetterOrDigit(e.KeyChar) AndAlso "/-. :".IndexOf(e.KeyChar) < 0 Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
    End Class

    Public Class C1Label
        Inherits Label
        Implements ISupportInitialize
        Private _value As Object = DBNull.Value, _type As Type, _init As Boolean
        Public Event ValueChanged As EventHandler
        Public Property TextDetached As Boolean
        Public Property DataType As Type
            Get
                Return _type
            End Get
            Set(value As Type)
                _type = value : Me.Value = _value
            End Set
        End Property
        <Bindable(True)> Public Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                Dim v = Fmt.Convert(value, _type)
                If v Is Nothing Then v = If(value, DBNull.Value)
                Dim changed = Not Object.Equals(v, _value)
                _value = v
                If Not TextDetached Then Text = Fmt.ToText(v, 0, Nothing)
                Dim b = DataBindings("Value"), m = If(b Is Nothing OrElse Not b.IsBinding, Nothing, b.BindingManagerBase)
                If changed AndAlso Not _init AndAlso m IsNot Nothing AndAlso m.Position >= 0 AndAlso Not Object.Equals(Fmt.Convert(m.GetItemProperties().Find(b.BindingMemberInfo.BindingField, True).GetValue(m.Current), _type), v) Then b.WriteValue()
                If changed AndAlso Not _init Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
        End Sub
    End Class
End Namespace

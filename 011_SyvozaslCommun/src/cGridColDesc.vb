''' <summary>
''' Description d'une colonne de grille de résultats : titre, type (format et alignement) et
''' options COL_HIDDEN, COL_TOTAL, COL_EDITABLE, COL_NOSORT (defs).
''' </summary>
Public Class cGridColDesc
    ''' <summary>Types de colonne ; les appelants écrivent chaque type de plusieurs façons.</summary>
    Public Enum gridColType
        ''' <summary>
        ''' Only these eleven names (values 0 to 10) have their own values. Every name below is an
        ''' alias for one of them, so a Select Case on ColType or a comparison matches an alias
        ''' exactly as it matches its target. When a value is turned back into text, it may come out
        ''' under any of its names.
        ''' </summary>
        Text = 0
        Int = 1
        Money = 2
        [Date] = 3
        Bool = 4
        BoolReadOnly = 5
        Hidden = 6
        Percent = 7
        Bouton = 8
        Tree = 9
        DoubleType = 10
        ''' <summary>
        ''' Each alias takes its target's number. For example, colId and Invisible both equal Hidden
        ''' (6), and Numeric equals DoubleType (10).
        ''' </summary>
        txt = Text : gridText = Text : colString = Text : [String] = Text : Str = Text : stringType = Text : texte = Text
        cString = Text : cellType_AutoString = Text : dataCol = Text : coString = Text : cGcTypeString = Text
        [Integer] = Int : intCol = Int : intType = Int : [cInt] = Int : entier = Int : cGcTypeInt = Int : cNumEdit = Int
        cellType_Number = Int : numerique = Int : Number = Int
        finance = Money : gridNum_Money = Money : colCurrency = Money : Currency = Money : cCurEdit = Money
        cellType_Currency = Money : cGcTypeMontant = Money
        date_ = [Date] : dateDMY = [Date] : gridDate = [Date] : colDate = [Date] : coDate = [Date] : dateType = [Date] : cellType_Date = [Date]
        gridBool = Bool : colBoolean = Bool : check = Bool : checkBox = Bool : gridCheckBox = Bool : colCheck = Bool
        [cBool] = Bool : cellType_Boolean = Bool : cGcTypeCheckBox = Bool
        checkBoxReadOnly = BoolReadOnly : ColBooleanReadOnly = BoolReadOnly
        HiddenKey = Hidden : gridHidden = Hidden : ColInvisible = Hidden : Invisible = Hidden : colId = Hidden
        gridNum_Percent = Percent : CoefVar = Percent
        dblCol = DoubleType : Numeric = DoubleType
    End Enum

    Public Property Caption As String
    Public ReadOnly Property ColType As gridColType
    Public ReadOnly Property Flags As Integer
    ''' <summary>
    ''' Set only by the Type constructor. When present, it takes precedence over the type-based
    ''' mapping in DataType.
    ''' </summary>
    Private ReadOnly dataTypeGiven As Type

    ''' <summary>
    ''' Flags is a bit mask tested against COL_HIDDEN, COL_TOTAL, COL_EDITABLE and COL_NOSORT. With
    ''' the default 0, the column is visible, not totalled, not editable and sortable.
    ''' </summary>
    Public Sub New(ByVal caption As String, Optional ByVal type As gridColType = gridColType.Text, Optional ByVal flags As Integer = 0)
        Me.Caption = caption
        ColType = type
        Me.Flags = flags
    End Sub

    ''' <summary>Colonne d'un type .NET donné (images, objets).</summary>
    Public Sub New(ByVal caption As String, ByVal dataType As Type, Optional ByVal flags As Integer = 0)
        ' The column type becomes Text, so Format returns an empty string for these columns even
        ' when dataType is numeric.
        Me.New(caption, gridColType.Text, flags)
        dataTypeGiven = dataType
    End Sub

    Public ReadOnly Property IsHidden() As Boolean
        Get
            ' Hidden either through the flag bit or through the type. A column built with flags 0
            ' and type colId is therefore hidden.
            Return (Flags And COL_HIDDEN) <> 0 OrElse ColType = gridColType.Hidden
        End Get
    End Property
    Public ReadOnly Property IsTotal() As Boolean
        Get
            Return (Flags And COL_TOTAL) <> 0
        End Get
    End Property
    Public ReadOnly Property IsEditable() As Boolean
        Get
            Return (Flags And COL_EDITABLE) <> 0
        End Get
    End Property
    Public ReadOnly Property IsSortable() As Boolean
        Get
            ' The test is inverted compared with the other flags: the column is sortable unless
            ' COL_NOSORT is set.
            Return (Flags And COL_NOSORT) = 0
        End Get
    End Property

    Public ReadOnly Property DataType() As Type
        Get
            ' An explicit .NET type always wins over the mapping from ColType.
            If dataTypeGiven IsNot Nothing Then Return dataTypeGiven
            Select Case ColType
                Case gridColType.Int : Return GetType(Integer)
                ' Money, Percent and DoubleType share Double. Text, Hidden, Bouton and Tree fall
                ' to String in the Case Else.
                Case gridColType.Money, gridColType.Percent, gridColType.DoubleType : Return GetType(Double)
                Case gridColType.Date : Return GetType(Date)
                Case gridColType.Bool, gridColType.BoolReadOnly : Return GetType(Boolean)
                Case Else : Return GetType(String)
            End Select
        End Get
    End Property

    ''' <summary>Format d'affichage des valeurs de la colonne.</summary>
    Public ReadOnly Property Format() As String
        Get
            ' These are standard .NET format strings. N0 gives grouped digits with no decimals, C
            ' gives culture currency, P multiplies by 100 (0.25 displays as 25 %), N2 gives two
            ' decimals and d gives the short date. Bool and text columns get an empty string.
            Select Case ColType
                Case gridColType.Int : Return "N0"
                Case gridColType.Money : Return "C"
                Case gridColType.Percent : Return "P"
                Case gridColType.DoubleType : Return "N2"
                Case gridColType.Date : Return "d"
                Case Else : Return ""
            End Select
        End Get
    End Property
End Class

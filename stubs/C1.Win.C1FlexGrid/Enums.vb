' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): the enumerations the suite uses.
Namespace C1.Win.C1FlexGrid
    ''' <summary>
    ''' This stub has only None, Clear and Sum; the library's AggregateEnum also has Count, Average,
    ''' Max, Min and other aggregates.
    ''' </summary>
    Public Enum AggregateEnum
        None = 0
        Clear = 1
        Sum = 2
    End Enum
    Public Enum AllowDraggingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum
    Public Enum AllowMergingEnum
        None = 0
        Free = 1
        RestrictRows = 2
        RestrictCols = 3
        RestrictAll = 4
        FixedOnly = 5
        Spill = 6
        Nodes = 7
        Custom = 8
    End Enum
    Public Enum AllowResizingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum
    Public Enum AllowSortingEnum
        None = 0
        SingleColumn = 1
        MultiColumn = 2
    End Enum
    Public Enum CheckEnum
        None = 0
        Checked = 1
        Unchecked = 2
        Grayed = 3
        TSChecked = 4
        TSUnchecked = 5
        TSGrayed = 6
    End Enum
    <Flags> Public Enum ClearFlags
        Content = 1
        Style = 2
        UserData = 4
        All = 7
    End Enum
    Public Enum FocusRectEnum
        None = 0
        Light = 1
        Heavy = 2
        Solid = 3
    End Enum
    Public Enum HighLightEnum
        Never = 0
        Always = 1
        WithFocus = 2
    End Enum
    Public Enum ImageAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
    End Enum
    Public Enum KeyActionEnum
        None = 0
        MoveDown = 1
        MoveAcross = 2
    End Enum
    ''' <summary>
    ''' This stub has only three node types; the library's NodeTypeEnum also has Root, LastChild,
    ''' FirstSibling, LastSibling and PreviousSibling.
    ''' </summary>
    Public Enum NodeTypeEnum
        Parent = 1
        FirstChild = 2
        NextSibling = 6
    End Enum
    Public Enum SelectionModeEnum
        [Default] = 0
        Cell = 1
        CellRange = 2
        Row = 3
        RowRange = 4
        Column = 5
        ColumnRange = 6
        ListBox = 7
    End Enum
    Public Enum ShowSortPositionEnum
        None = 0
        Auto = 1
    End Enum
    ''' <summary>
    ''' This stub lacks the library's AsDisplayed and UseColSort flags.
    ''' </summary>
    <Flags> Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
        IgnoreCase = 8
    End Enum
    Public Enum SubtotalPositionEnum
        AboveData = 0
        BelowData = 1
    End Enum
    Public Enum TextAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
        GeneralTop = 9
        GeneralCenter = 10
        GeneralBottom = 11
    End Enum
    <Flags> Public Enum TreeStyleFlags
        None = 0
        Lines = 1
        Symbols = 2
        Simple = 3
        Leaf = 4
        SimpleLeaf = 7
        ButtonBar = 8
        Complete = 11
        CompleteLeaf = 15
    End Enum
    Public Enum HitTestTypeEnum
        None = 0
        Cell = 1
        ColumnHeader = 2
        RowHeader = 3
        Checkbox = 4
        TreeButton = 5
    End Enum
    <Flags> Public Enum PrintGridFlags
        None = 0
        FitToPageWidth = 2
        ShowPreviewDialog = 4
        ShowPrintDialog = 16
    End Enum
End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
        Fixed3D = 2
    End Enum
End Namespace

' Stands in for the DevComponents libraries: the enums the project uses, with the values it casts by number.
Namespace DevComponents.DotNetBar
    ''' <summary>Skins in the order the skin menu lists them (0 .. Metro); the index is saved in the INI file.</summary>
    Public Enum eStyle
        Office2007Blue
        Office2007Silver
        Office2007Black
        Office2007VistaGlass
        Office2010Silver
        Office2010Blue
        Office2010Black
        Windows7Blue
        VisualStudio2010Blue
        Metro
    End Enum
    ''' <summary>AlertCustom's designer casts 8: the control follows the StyleManager.</summary>
    Public Enum eDotNetBarStyle
        Office2000
        OfficeXP
        StyleManagerControlled = 8
        Metro
    End Enum
    Public Enum eButtonColor
        Office2007WithBackground
        OrangeWithBackground
        BlueWithBackground
        BlueOrb
        Magenta
        Flat
    End Enum
    Public Enum eCornerType
        Square
    End Enum
    Public Enum eButtonTextAlignment
        Center
        Left
        Right
    End Enum
    Public Enum eStyleBorderType
        None
        Solid
    End Enum
    Public Enum eButtonStyle
        [Default]
        ImageAndText
    End Enum
    Public Enum eImagePosition
        Left
        Right
        Top
        Bottom
    End Enum
    Public Enum eShortcut
        None
        F2 = Keys.F2
    End Enum
    Public Enum eSuperTabStyle
        Office2010BackstageBlue
        VisualStudio2008Dock
    End Enum
    Public Enum eProgressItemType
        Standard
        Marquee
    End Enum
    Public Enum eProgressBarItemColor
        Normal
        [Error]
        Paused
    End Enum
    Public Enum eColorSchemePart
        None
        PanelBackground
        PanelText
    End Enum
    Public Enum eBorderType
        None
        SingleLine
    End Enum
    <Flags> Public Enum eTaskDialogButton
        Ok = 1
        Yes = 2
        No = 4
    End Enum
    Public Enum eTaskDialogResult
        None
        Ok
        Yes
        No
    End Enum
    Public Enum eTaskDialogBackgroundColor
        [Default]
        DarkBlue
        Blue
    End Enum
    Public Enum eTaskDialogIcon
        None
        Information
        Help
    End Enum
    Public Enum eTabStripAlignment
        Top
        Left
    End Enum
    Public Enum eStyleTextAlignment
        Near
        Center
    End Enum
    Public Enum eMenuVisibility
        VisibleAlways
    End Enum
    Public Enum eBarType
        Toolbar
        MenuBar
    End Enum
    Public Enum eBallonStyle
        Balloon
        Office2007Alert
    End Enum
    Public Enum eAlertAnimation
        None
        BottomToTop
    End Enum
    Public Enum eCircularProgressType
        Dot
    End Enum
End Namespace

Namespace DevComponents.DotNetBar.Validator
    Public Enum eHighlightColor
        None
        Red
    End Enum
End Namespace

Namespace DevComponents.AdvTree
    Public Enum eSelectionStyle
        HighlightCells
    End Enum
    Public Enum eColorSchemeStyle
        Office2007
    End Enum
    Public Enum eView
        Tree
        Tile
    End Enum
End Namespace

Namespace DevComponents.Editors
    Public Enum eHorizontalAlignment
        Left
    End Enum
End Namespace

Namespace DevComponents.DotNetBar.SuperGrid
    Public Enum SortDirection
        None
        Ascending
        Descending
    End Enum
    ''' <summary>None (0) turns header-click sorting off.</summary>
    Public Enum ColumnSortMode
        None
        [Single]
    End Enum
    ''' <summary>None (0) keeps the user from resizing the column.</summary>
    Public Enum ColumnResizeMode
        None
        MoveFollowingElements
    End Enum
    ''' <summary>5 sizes columns to the displayed cells.</summary>
    Public Enum ColumnAutoSizeMode
        NotSet
        None
        AllCells
        AllCellsExceptHeader
        ColumnHeader
        DisplayedCells
    End Enum
    Public Enum SortLevel
        None
        Root
    End Enum
    Public Enum TopLeftHeaderSelectBehavior
        NoSelection
        SelectAll
        SelectAllCells
        ZOrder
    End Enum
    ''' <summary>Row (1) selects whole rows.</summary>
    Public Enum SelectionGranularity
        Cell
        Row
    End Enum
    Public Enum FilterLevel
        None
        Root
    End Enum
End Namespace

Namespace DevComponents.DotNetBar.SuperGrid.Style
    ''' <summary>Value = row * 4 + column (1 left, 2 centre, 3 right); 7 is middle right.</summary>
    Public Enum Alignment
        NotSet = 0
        MiddleLeft = 5
        MiddleCenter = 6
        MiddleRight = 7
    End Enum
    Public Enum Tbool
        NotSet
        [True]
        [False]
    End Enum
End Namespace

' Stand-in for DevComponents DotNetBar (a commercial control suite): the enumerations and style
' classes that the designers set. They only hold values; the controls read the few that matter.
Namespace DevComponents.DotNetBar
    ''' <summary>
    ''' DotNetBar's own enum has further styles, such as VS2005, which this stub leaves out.
    ''' </summary>
    Public Enum eDotNetBarStyle
        OfficeXP
        Office2003
        Office2007
    End Enum
    Public Enum eButtonStyle
        [Default]
        ImageAndText
    End Enum
    Public Enum eOrientation
        Horizontal
        Vertical
    End Enum
    Public Enum eButtonColor
        BlueWithBackground
        OrangeWithBackground
        Office2007WithBackground
    End Enum
    <Flags()> Public Enum eBorderSide
        None = 0
        Left = 1
        Right = 2
        Top = 4
        Bottom = 8
    End Enum
    Public Enum eBorderType
        None
        SingleLine
        Etched
    End Enum
    Public Enum eColorSchemePart
        None
        ItemText
        PanelBorder
        PanelBackground
        PanelBackground2
        PanelText
        BarBackground
        BarBackground2
        BarDockedBorder
        ItemPressedBackground
        ItemPressedBackground2
    End Enum
    Public Enum eMenuVisibility
        VisibleAlways
        VisibleIfRecentlyUsed
    End Enum
    Public Enum eCheckBoxStyle
        CheckBox
        RadioButton
    End Enum
    Public Enum eTabLayoutType
        FitContainer
        FixedWithNavigationBox
    End Enum
    Public Enum eLayoutType
        Toolbar
        DockContainer
    End Enum
    Public Enum eItemAlignment
        Near
        Far
    End Enum
    Public Enum eHotTrackingStyle
        [Default]
        Image
    End Enum
    Public Enum eGrabHandleStyle
        None
        Caption
        ResizeHandle
    End Enum
    Public Enum eDockSide
        None
        Left
        Right
        Top
        Bottom
        Document
    End Enum
    Public Enum eTabStripStyle
        Office2007Dock
        SimulatedTheme
    End Enum
    Public Enum eSplitterStyle
        Office2007
    End Enum
    ''' <summary>
    ''' DotNetBar's eShortcut has many more key combinations, while this stub lists only these nine.
    ''' </summary>
    Public Enum eShortcut
        F1
        CtrlA
        CtrlC
        CtrlV
        CtrlX
        CtrlY
        CtrlZ
        Del
        Ins
    End Enum
    Public Enum eHorizontalItemsAlignment
        Left
        Right
    End Enum
    Public Enum eBarType
        Toolbar
        StatusBar
    End Enum

    ''' <summary>A colour and the colour-scheme part it may be taken from.</summary>
    Public Class ColorEx
        Public Property Color As Color
        Public Property ColorSchemePart As eColorSchemePart
    End Class

    ''' <summary>The look of a panel, border or item container.</summary>
    Public Class ElementStyle
        Public Property [Class] As String = ""
        Public Property Alignment As StringAlignment
        Public Property BackColor1 As New ColorEx
        Public Property BackColor2 As New ColorEx
        Public Property BorderColor As New ColorEx
        Public Property ForeColor As New ColorEx
        Public Property Border As eBorderType
        Public Property BorderSide As eBorderSide
        Public Property GradientAngle As Integer
    End Class

    Public Class CheckBoxChangeEventArgs
        Inherits EventArgs
    End Class
    Public Delegate Sub CheckBoxChangeEventHandler(ByVal sender As Object, ByVal e As CheckBoxChangeEventArgs)
End Namespace

Namespace DevComponents.DotNetBar.Rendering
    Public Enum eOffice2007ColorScheme
        Blue
        Black
        Silver
        VistaGlass
    End Enum
End Namespace

Option Strict Off
Option Explicit On

' Stand-in for the docking tab control (C1DockingTab, C1DockingTabPage; namespace
' C1.Win.C1Command) that Dalnerio's forms use. Written from the program's own calls; it is not
' the vendor's code. A plain TabControl whose pages show and switch; the look settings are kept.

Namespace C1.Win.C1Command

    Public Enum VisualStyle
        Custom = 0
        System = 1
        Office2003 = 2
        Office2007Blue = 3
        Office2007Silver = 4
        Office2010Blue = 6
        Office2010Silver = 7
        Office2010Black = 8
        Office2016Colorful = 9
    End Enum

    Public Enum TabStyleEnum
        Classic = 0
        Rounded = 1
        Office2007 = 4
        Professional2003 = 6
        Style1 = 7
        VS2012 = 8
    End Enum

    Public Enum TabSizeModeEnum
        [Default] = 0
        SameSize = 1
    End Enum

    <Flags()> Public Enum ButtonLookFlags
        Text = 1
    End Enum

    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Public TabsSpacing As Integer
        Public TabStyle As TabStyleEnum
        Public VisualStyle As VisualStyle = VisualStyle.System
        Public VisualStyleBase As VisualStyle = VisualStyle.System
        Public TabLook As ButtonLookFlags = ButtonLookFlags.Text

        Public TabSizeMode As TabSizeModeEnum

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' An index past the pages (a designer may still name a page no longer there) is ignored,
        ' as Windows does; Mono's TabControl would keep it and fail when it lays out the tabs.
        Public Shadows Property SelectedIndex As Integer
            Get
                Return MyBase.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                If value < TabCount Then MyBase.SelectedIndex = value
            End Set
        End Property

        Public Shadows Property SelectedTab As C1DockingTabPage
            Get
                Return TryCast(MyBase.SelectedTab, C1DockingTabPage)
            End Get
            Set(ByVal value As C1DockingTabPage)
                MyBase.SelectedTab = value
            End Set
        End Property
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage

        ' Mono raises Enter on a page at every focus change among its controls (Leave only when
        ' the focus goes out); Windows raises it once as the focus comes in. The forms reload their
        ' lists on Enter, so only the first Enter of each visit goes through.
        Private _entered As Boolean

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            If _entered Then Return
            _entered = True
            MyBase.OnEnter(e)
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            _entered = False
            MyBase.OnLeave(e)
        End Sub

        ' The text on the page's tab.
        Public Property CaptionText As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property
    End Class

End Namespace

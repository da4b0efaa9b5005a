' Stand-in for the Magic library's TabControl, which no registry serves: a
' System.Windows.Forms.TabControl with the members ScreenGrab's forms set.
Namespace Controls
Public Class TabControl
    Inherits System.Windows.Forms.TabControl

    Public Enum HideTabsModes
        ShowAlways
    End Enum

    Public Enum VisualAppearance
        MultiBox
    End Enum

    Private Pages As Collections.TabPageCollection

    Public Sub New()
        Pages = New Collections.TabPageCollection(Me)
    End Sub

    ''' <summary>The tabs are always shown.</summary>
    Public Property HideTabsMode As HideTabsModes

    ''' <summary>The tab strip's look: one box per tab, which is how these tabs draw.</summary>
    Public Shadows Property Appearance As VisualAppearance

    ''' <summary>True puts the tabs above the pages, False below.</summary>
    Public Property PositionTop As Boolean
        Get
            Return Alignment = System.Windows.Forms.TabAlignment.Top
        End Get
        Set(ByVal Value As Boolean)
            Alignment = If(Value, System.Windows.Forms.TabAlignment.Top, System.Windows.Forms.TabAlignment.Bottom)
        End Set
    End Property

    Public Shadows ReadOnly Property TabPages As Collections.TabPageCollection
        Get
            Return Pages
        End Get
    End Property

    ''' <summary>
    ''' Scales with each page's layout suspended: Mono both stretches a page's anchored controls as
    ''' the page grows and then scales them, which puts right-anchored buttons off the page.
    ''' </summary>
    Protected Overrides Sub ScaleCore(ByVal dx As Single, ByVal dy As Single)
        For Each Page As System.Windows.Forms.TabPage In MyBase.TabPages
            Page.SuspendLayout()
        Next
        MyBase.ScaleCore(dx, dy)
        For Each Page As System.Windows.Forms.TabPage In MyBase.TabPages
            Page.ResumeLayout(False)
        Next
    End Sub
End Class
End Namespace

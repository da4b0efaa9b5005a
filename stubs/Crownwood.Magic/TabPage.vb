' Stand-in for the Magic library's TabPage, which no registry serves: a
' System.Windows.Forms.TabPage whose Title is the tab's text.
Namespace Controls
Public Class TabPage
    Inherits System.Windows.Forms.TabPage

    Public Sub New()
    End Sub

    Public Sub New(ByVal Title As String)
        MyBase.New(Title)
    End Sub

    Public Property Title As String
        Get
            Return Text
        End Get
        Set(ByVal Value As String)
            Text = Value
        End Set
    End Property

    ''' <summary>Whether this is its control's selected page; setting True selects it.</summary>
    Public Property Selected As Boolean
        Get
            Dim Owner As System.Windows.Forms.TabControl = TryCast(Parent, System.Windows.Forms.TabControl)
            Return Owner IsNot Nothing AndAlso Owner.SelectedTab Is Me
        End Get
        Set(ByVal Value As Boolean)
            Dim Owner As System.Windows.Forms.TabControl = TryCast(Parent, System.Windows.Forms.TabControl)
            If Value AndAlso Owner IsNot Nothing Then Owner.SelectedTab = Me
        End Set
    End Property
End Class
End Namespace

' Stand-in for the Magic library's collection of tab pages, which no registry serves: the
' System.Windows.Forms collection of a TabControl's pages.
Namespace Collections
Public Class TabPageCollection
    Inherits System.Windows.Forms.TabControl.TabPageCollection

    Public Sub New(ByVal Owner As Controls.TabControl)
        MyBase.New(Owner)
    End Sub
End Class
End Namespace

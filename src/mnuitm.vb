' Is one menu row: hovering over the row, its check box or its label paints highlight colours,
' leaving restores control colours, and a click on any of the three raises clicked with the row's
' index, which popupmnu assigns and listens for.
Partial Public Class mnuitm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Assigned by the owning menu and reported unchanged in clicked.
    ''' </summary>
    Public index As Int32
    Public Event clicked(ByVal index As Integer)

    ''' <summary>
    ''' Each child control gets its own enter and leave events, so all three are handled.
    ''' </summary>
    Private Sub mnuitm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave, Check.MouseLeave, Label.MouseLeave
        Me.BackColor = SystemColors.Control
        Me.Check.BackColor = SystemColors.Control
        Me.Label.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub mnuitm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter, Check.MouseEnter, Label.MouseEnter
        Me.BackColor = SystemColors.Highlight
        Me.Check.BackColor = SystemColors.Highlight
        Me.Label.ForeColor = SystemColors.HighlightText
    End Sub

    Private Sub Label_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click, Check.Click, Label.Click
        RaiseEvent clicked(index)
    End Sub

End Class

' Modal menu of five mnuitm rows shown by Form1.OpenMenu. Load labels the rows and numbers them 0
' to 4. Picking a row stores its number in index and closes the menu, and losing focus closes it
' with index left at -1. The caller reads index after ShowDialog returns.
Partial Public Class popupmnu

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Stays -1 unless a row is clicked, which the caller treats as no action.
    ''' </summary>
    Public index As Int32 = -1
    ''' <summary>
    ''' Set by the caller before ShowDialog; Load shows the check mark only while blocking is on.
    ''' </summary>
    Public blockX As Boolean

    Private Sub popupmnu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Mnuitm1.Label.Text = "Block"
        Mnuitm1.Check.Visible = blockX : Mnuitm1.Check.Checked = blockX : Mnuitm1.index = 0
        Mnuitm2.Label.Text = "UnDock" : Mnuitm2.Check.Visible = False : Mnuitm2.index = 1
        Mnuitm3.Label.Text = "Show" : Mnuitm3.Check.Visible = False : Mnuitm3.index = 2
        Mnuitm4.Label.Text = "Hide" : Mnuitm4.Check.Visible = False : Mnuitm4.index = 3
        Mnuitm5.Label.Text = "Exit" : Mnuitm5.Check.Visible = False : Mnuitm5.index = 4
    End Sub

    Private Sub popupmnu_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Clicking outside dismisses the menu; index is not touched, so a row already chosen stays
        ' chosen.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
    End Sub

    Private Sub Mnuitm_Click(ByVal ind As Integer) Handles Mnuitm2.clicked, Mnuitm1.clicked, Mnuitm3.clicked, Mnuitm4.clicked, Mnuitm5.clicked
        index = ind : Me.Close()
    End Sub

End Class

Partial Public Class popupmnu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents Mnuitm2 As mnuitm
    Friend WithEvents Mnuitm1 As mnuitm
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Mnuitm4 As mnuitm
    Friend WithEvents Mnuitm3 As mnuitm
    Friend WithEvents Mnuitm5 As mnuitm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(popupmnu))
        Me.Mnuitm1 = New mnuitm
        Me.Mnuitm2 = New mnuitm
        Me.Mnuitm3 = New mnuitm
        Me.Mnuitm4 = New mnuitm
        Me.Mnuitm5 = New mnuitm
        Me.SuspendLayout()
        '
        'Mnuitm1
        '
        Me.Mnuitm1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Mnuitm1.Location = New System.Drawing.Point(0, 0)
        Me.Mnuitm1.Name = "Mnuitm1"
        Me.Mnuitm1.Size = New System.Drawing.Size(94, 20)
        Me.Mnuitm1.TabIndex = 0
        '
        'Mnuitm2
        '
        Me.Mnuitm2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Mnuitm2.Location = New System.Drawing.Point(0, 20)
        Me.Mnuitm2.Name = "Mnuitm2"
        Me.Mnuitm2.Size = New System.Drawing.Size(94, 20)
        Me.Mnuitm2.TabIndex = 0
        '
        'Mnuitm3
        '
        Me.Mnuitm3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Mnuitm3.Location = New System.Drawing.Point(0, 43)
        Me.Mnuitm3.Name = "Mnuitm3"
        Me.Mnuitm3.Size = New System.Drawing.Size(94, 20)
        Me.Mnuitm3.TabIndex = 1
        '
        'Mnuitm4
        '
        Me.Mnuitm4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Mnuitm4.Location = New System.Drawing.Point(0, 63)
        Me.Mnuitm4.Name = "Mnuitm4"
        Me.Mnuitm4.Size = New System.Drawing.Size(94, 20)
        Me.Mnuitm4.TabIndex = 2
        '
        'Mnuitm5
        '
        Me.Mnuitm5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Mnuitm5.Location = New System.Drawing.Point(0, 87)
        Me.Mnuitm5.Name = "Mnuitm5"
        Me.Mnuitm5.Size = New System.Drawing.Size(94, 20)
        Me.Mnuitm5.TabIndex = 3
        '
        'popupmnu
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(94, 108)
        Me.ControlBox = False
        Me.Controls.Add(Me.Mnuitm5)
        Me.Controls.Add(Me.Mnuitm4)
        Me.Controls.Add(Me.Mnuitm3)
        Me.Controls.Add(Me.Mnuitm1)
        Me.Controls.Add(Me.Mnuitm2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "popupmnu"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class mnuitm
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public WithEvents Label As System.Windows.Forms.Label
    Public WithEvents Check As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label = New System.Windows.Forms.Label
        Me.Check = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label
        '
        Me.Label.BackColor = System.Drawing.Color.Transparent
        Me.Label.Location = New System.Drawing.Point(16, 0)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(112, 20)
        Me.Label.TabIndex = 0
        Me.Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Check
        '
        Me.Check.BackColor = System.Drawing.SystemColors.Control
        Me.Check.Location = New System.Drawing.Point(0, 2)
        Me.Check.Name = "Check"
        Me.Check.Size = New System.Drawing.Size(16, 16)
        Me.Check.TabIndex = 1
        '
        'mnuitm
        '
        Me.Controls.Add(Me.Check)
        Me.Controls.Add(Me.Label)
        Me.Name = "mnuitm"
        Me.Size = New System.Drawing.Size(128, 20)
        Me.ResumeLayout(False)

    End Sub

End Class

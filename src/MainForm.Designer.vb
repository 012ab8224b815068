<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.btnDemo1 = New System.Windows.Forms.Button
    Me.m_ProgressBar = New System.Windows.Forms.ProgressBar
    Me.SuspendLayout()
    '
    'btnDemo1
    '
    Me.btnDemo1.Location = New System.Drawing.Point(141, 49)
    Me.btnDemo1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.btnDemo1.Name = "btnDemo1"
    Me.btnDemo1.Size = New System.Drawing.Size(87, 29)
    Me.btnDemo1.TabIndex = 0
    Me.btnDemo1.Text = "Example"
    Me.btnDemo1.UseVisualStyleBackColor = True
    '
    'm_ProgressBar
    '
    Me.m_ProgressBar.Location = New System.Drawing.Point(0, 130)
    Me.m_ProgressBar.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.m_ProgressBar.Name = "m_ProgressBar"
    Me.m_ProgressBar.Size = New System.Drawing.Size(430, 29)
    Me.m_ProgressBar.TabIndex = 3
    '
    'MainForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(430, 159)
    Me.Controls.Add(Me.m_ProgressBar)
    Me.Controls.Add(Me.btnDemo1)
    Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.Name = "MainForm"
    Me.Text = "Example"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents btnDemo1 As System.Windows.Forms.Button
  Friend WithEvents m_ProgressBar As System.Windows.Forms.ProgressBar

End Class

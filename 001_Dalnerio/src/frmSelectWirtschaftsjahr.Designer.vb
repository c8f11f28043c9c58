<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectWirtschaftsjahr
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
    If fForms.Contains("frmWirtschaftsjahr") Then fForms.Remove("frmWirtschaftsjahr")
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectWirtschaftsjahr))
    Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
    Me.cmdExit = New System.Windows.Forms.Button()
    Me.lblWirtschaftsjahr = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'cboWirtschaftsjahr
    '
    Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboWirtschaftsjahr.FormattingEnabled = True
    Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(46, 52)
    Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
    Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(126, 28)
    Me.cboWirtschaftsjahr.TabIndex = 0
    '
    'cmdExit
    '
    Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
    Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdExit.Location = New System.Drawing.Point(215, 13)
    Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.cmdExit.Name = "cmdExit"
    Me.cmdExit.Size = New System.Drawing.Size(159, 86)
    Me.cmdExit.TabIndex = 16
    Me.cmdExit.Text = "Wirtschaftsjahr übernehmen und schließen"
    Me.cmdExit.UseVisualStyleBackColor = False
    '
    'lblWirtschaftsjahr
    '
    Me.lblWirtschaftsjahr.AutoSize = True
    Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(42, 13)
    Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
    Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(130, 20)
    Me.lblWirtschaftsjahr.TabIndex = 17
    Me.lblWirtschaftsjahr.Text = "Wirtschaftsjahr"
    '
    'frmSelectWirtschaftsjahr
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(386, 110)
    Me.Controls.Add(Me.lblWirtschaftsjahr)
    Me.Controls.Add(Me.cmdExit)
    Me.Controls.Add(Me.cboWirtschaftsjahr)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmSelectWirtschaftsjahr"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Wirtschaftsjahr wählen..."
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents cboWirtschaftsjahr As System.Windows.Forms.ComboBox
  Friend WithEvents cmdExit As System.Windows.Forms.Button
  Friend WithEvents lblWirtschaftsjahr As System.Windows.Forms.Label
End Class

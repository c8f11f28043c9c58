<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportAccess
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
        If fForms.Contains("frmImport") Then fForms.Remove("frmImport")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportAccess))
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.tabmain = New C1.Win.C1Command.C1DockingTab()
        Me.docImport = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblImport = New System.Windows.Forms.Label()
        Me.docExport = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblBuchBis = New System.Windows.Forms.Label()
        Me.lblBuchVon = New System.Windows.Forms.Label()
        Me.cboBuchBis = New System.Windows.Forms.ComboBox()
        Me.cboBuchVon = New System.Windows.Forms.ComboBox()
        Me.cmdExport = New System.Windows.Forms.Button()
        CType(Me.tabmain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabmain.SuspendLayout()
        Me.docImport.SuspendLayout()
        Me.docExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdImport
        '
        Me.cmdImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImport.Location = New System.Drawing.Point(119, 75)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(256, 70)
        Me.cmdImport.TabIndex = 0
        Me.cmdImport.Text = "Von Dalnerio 1.9 importieren"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'OpenFile
        '
        Me.OpenFile.Title = "Datenbank wählen"
        '
        'tabmain
        '
        Me.tabmain.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabmain.Controls.Add(Me.docImport)
        Me.tabmain.Controls.Add(Me.docExport)
        Me.tabmain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabmain.Location = New System.Drawing.Point(2, 2)
        Me.tabmain.Name = "tabmain"
        Me.tabmain.SelectedIndex = 1
        Me.tabmain.Size = New System.Drawing.Size(496, 200)
        Me.tabmain.TabIndex = 1
        Me.tabmain.TabsSpacing = -1
        Me.tabmain.TabStyle = C1.Win.C1Command.TabStyleEnum.VS2012
        Me.tabmain.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.tabmain.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'docImport
        '
        Me.docImport.Controls.Add(Me.lblImport)
        Me.docImport.Controls.Add(Me.cmdImport)
        Me.docImport.Location = New System.Drawing.Point(1, 26)
        Me.docImport.Name = "docImport"
        Me.docImport.Size = New System.Drawing.Size(494, 173)
        Me.docImport.TabIndex = 0
        Me.docImport.Text = "Import"
        '
        'lblImport
        '
        Me.lblImport.AutoSize = True
        Me.lblImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImport.Location = New System.Drawing.Point(58, 20)
        Me.lblImport.Name = "lblImport"
        Me.lblImport.Size = New System.Drawing.Size(388, 32)
        Me.lblImport.TabIndex = 1
        Me.lblImport.Text = "Einfach auf den untenstehenden Button drücken, damit die Daten" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "aus der alten Dalnerio " &
    "Version (1.9) importiert werden !"
        Me.lblImport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'docExport
        '
        Me.docExport.Controls.Add(Me.lblBuchBis)
        Me.docExport.Controls.Add(Me.lblBuchVon)
        Me.docExport.Controls.Add(Me.cboBuchBis)
        Me.docExport.Controls.Add(Me.cboBuchVon)
        Me.docExport.Controls.Add(Me.cmdExport)
        Me.docExport.Location = New System.Drawing.Point(1, 26)
        Me.docExport.Name = "docExport"
        Me.docExport.Size = New System.Drawing.Size(494, 173)
        Me.docExport.TabIndex = 1
        Me.docExport.Text = "Export"
        '
        'lblBuchBis
        '
        Me.lblBuchBis.AutoSize = True
        Me.lblBuchBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuchBis.Location = New System.Drawing.Point(152, 11)
        Me.lblBuchBis.Name = "lblBuchBis"
        Me.lblBuchBis.Size = New System.Drawing.Size(101, 16)
        Me.lblBuchBis.TabIndex = 4
        Me.lblBuchBis.Text = "Buchung Nr. bis"
        '
        'lblBuchVon
        '
        Me.lblBuchVon.AutoSize = True
        Me.lblBuchVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuchVon.Location = New System.Drawing.Point(10, 11)
        Me.lblBuchVon.Name = "lblBuchVon"
        Me.lblBuchVon.Size = New System.Drawing.Size(105, 16)
        Me.lblBuchVon.TabIndex = 3
        Me.lblBuchVon.Text = "Buchung Nr. von"
        '
        'cboBuchBis
        '
        Me.cboBuchBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBuchBis.FormattingEnabled = True
        Me.cboBuchBis.Location = New System.Drawing.Point(155, 30)
        Me.cboBuchBis.Name = "cboBuchBis"
        Me.cboBuchBis.Size = New System.Drawing.Size(121, 24)
        Me.cboBuchBis.TabIndex = 2
        '
        'cboBuchVon
        '
        Me.cboBuchVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBuchVon.FormattingEnabled = True
        Me.cboBuchVon.Location = New System.Drawing.Point(9, 30)
        Me.cboBuchVon.Name = "cboBuchVon"
        Me.cboBuchVon.Size = New System.Drawing.Size(121, 24)
        Me.cboBuchVon.TabIndex = 1
        '
        'cmdExport
        '
        Me.cmdExport.Location = New System.Drawing.Point(9, 111)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(102, 44)
        Me.cmdExport.TabIndex = 0
        Me.cmdExport.Text = "Export"
        Me.cmdExport.UseVisualStyleBackColor = True
        '
        'frmImportAccess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 207)
        Me.Controls.Add(Me.tabmain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportAccess"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Von Dalnerio 1.9 importieren"
        CType(Me.tabmain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabmain.ResumeLayout(False)
        Me.docImport.ResumeLayout(False)
        Me.docImport.PerformLayout()
        Me.docExport.ResumeLayout(False)
        Me.docExport.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tabmain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents docImport As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents lblImport As System.Windows.Forms.Label
    Friend WithEvents docExport As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents lblBuchBis As System.Windows.Forms.Label
    Friend WithEvents lblBuchVon As System.Windows.Forms.Label
    Friend WithEvents cboBuchBis As System.Windows.Forms.ComboBox
    Friend WithEvents cboBuchVon As System.Windows.Forms.ComboBox

End Class

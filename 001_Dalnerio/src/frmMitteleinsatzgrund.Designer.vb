<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMitteleinsatzgrund
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMitteleinsatzgrund))
        Me.grdMittelEinsatzgrund = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.conMittelEinsatzgrund = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InEinsatzgrundlisteAufnehmenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.NeueZeileHinzufügenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdNew = New System.Windows.Forms.Button
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.lblmittel = New System.Windows.Forms.Label
        Me.cmdDeleteAll = New System.Windows.Forms.Button
        CType(Me.grdMittelEinsatzgrund, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conMittelEinsatzgrund.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdMittelEinsatzgrund
        '
        Me.grdMittelEinsatzgrund.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdMittelEinsatzgrund.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdMittelEinsatzgrund.ColumnInfo = resources.GetString("grdMittelEinsatzgrund.ColumnInfo")
        Me.grdMittelEinsatzgrund.Location = New System.Drawing.Point(1, 1)
        Me.grdMittelEinsatzgrund.Name = "grdMittelEinsatzgrund"
        Me.grdMittelEinsatzgrund.Rows.Count = 1
        Me.grdMittelEinsatzgrund.Rows.DefaultSize = 19
        Me.grdMittelEinsatzgrund.Size = New System.Drawing.Size(216, 166)
        Me.grdMittelEinsatzgrund.StyleInfo = resources.GetString("grdMittelEinsatzgrund.StyleInfo")
        Me.grdMittelEinsatzgrund.TabIndex = 16
        '
        'conMittelEinsatzgrund
        '
        Me.conMittelEinsatzgrund.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InEinsatzgrundlisteAufnehmenToolStripMenuItem, Me.ToolStripSeparator30, Me.NeueZeileHinzufügenToolStripMenuItem})
        Me.conMittelEinsatzgrund.Name = "conMittelEinsatzgrund"
        Me.conMittelEinsatzgrund.Size = New System.Drawing.Size(254, 54)
        '
        'InEinsatzgrundlisteAufnehmenToolStripMenuItem
        '
        Me.InEinsatzgrundlisteAufnehmenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InEinsatzgrundlisteAufnehmenToolStripMenuItem.Name = "InEinsatzgrundlisteAufnehmenToolStripMenuItem"
        Me.InEinsatzgrundlisteAufnehmenToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.InEinsatzgrundlisteAufnehmenToolStripMenuItem.Text = "In Einsatzgrundliste aufnehmen"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(250, 6)
        '
        'NeueZeileHinzufügenToolStripMenuItem
        '
        Me.NeueZeileHinzufügenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NeueZeileHinzufügenToolStripMenuItem.Name = "NeueZeileHinzufügenToolStripMenuItem"
        Me.NeueZeileHinzufügenToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.NeueZeileHinzufügenToolStripMenuItem.Text = "Neue Zeile hinzufügen"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.Color.Navy
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(109, 218)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(108, 40)
        Me.cmdExit.TabIndex = 17
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdNew
        '
        Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNew.ForeColor = System.Drawing.Color.Navy
        Me.cmdNew.Image = CType(resources.GetObject("cmdNew.Image"), System.Drawing.Image)
        Me.cmdNew.Location = New System.Drawing.Point(1, 218)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(108, 40)
        Me.cmdNew.TabIndex = 29
        Me.cmdNew.Text = "Neu"
        Me.cmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(192, 195)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 30
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'lblmittel
        '
        Me.lblmittel.AutoSize = True
        Me.lblmittel.Location = New System.Drawing.Point(29, 171)
        Me.lblmittel.Name = "lblmittel"
        Me.lblmittel.Size = New System.Drawing.Size(0, 13)
        Me.lblmittel.TabIndex = 31
        Me.lblmittel.Visible = False
        '
        'cmdDeleteAll
        '
        Me.cmdDeleteAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteAll.Location = New System.Drawing.Point(1, 173)
        Me.cmdDeleteAll.Name = "cmdDeleteAll"
        Me.cmdDeleteAll.Size = New System.Drawing.Size(216, 40)
        Me.cmdDeleteAll.TabIndex = 33
        Me.cmdDeleteAll.Text = "Alle Einsatzgründe löschen"
        Me.cmdDeleteAll.UseVisualStyleBackColor = True
        '
        'frmMitteleinsatzgrund
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(219, 260)
        Me.Controls.Add(Me.cmdDeleteAll)
        Me.Controls.Add(Me.lblmittel)
        Me.Controls.Add(Me.grdMittelEinsatzgrund)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdNew)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(227, 264)
        Me.Name = "frmMitteleinsatzgrund"
        Me.Text = "Mitteleinsatzgründe"
        CType(Me.grdMittelEinsatzgrund, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conMittelEinsatzgrund.ResumeLayout(False)
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdMittelEinsatzgrund As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents conMittelEinsatzgrund As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InEinsatzgrundlisteAufnehmenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NeueZeileHinzufügenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblmittel As System.Windows.Forms.Label
    Friend WithEvents cmdDeleteAll As System.Windows.Forms.Button
End Class

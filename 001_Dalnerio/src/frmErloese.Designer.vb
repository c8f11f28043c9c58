<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErloese
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)

        If DalnerioMod.fForms.Contains("frmErloese") Then DalnerioMod.fForms.Remove("frmErloese")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmErloese))
        Me.tabMain = New C1.Win.C1Command.C1DockingTab()
        Me.docBetriebe = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDelBetriebe = New System.Windows.Forms.Button()
        Me.cmdCopyBetriebe = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdAddBetrieb = New System.Windows.Forms.Button()
        Me.grdBetriebe = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docWiesen = New C1.Win.C1Command.C1DockingTabPage()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdDelWiesen = New System.Windows.Forms.Button()
        Me.cmdCopyWiesen = New System.Windows.Forms.Button()
        Me.cmdAddWiese = New System.Windows.Forms.Button()
        Me.docWiesenabschnitte = New C1.Win.C1Command.C1DockingTabPage()
        Me.grdWiesenabschnitte = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdDelWiesenab = New System.Windows.Forms.Button()
        Me.cmdCopyWiesenab = New System.Windows.Forms.Button()
        Me.cmdAddWiesenab = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.docBetriebe.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdBetriebe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docWiesen.SuspendLayout()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docWiesenabschnitte.SuspendLayout()
        CType(Me.grdWiesenabschnitte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.docBetriebe)
        Me.tabMain.Controls.Add(Me.docWiesen)
        Me.tabMain.Controls.Add(Me.docWiesenabschnitte)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(2, 23)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 2
        Me.tabMain.Size = New System.Drawing.Size(665, 403)
        Me.tabMain.TabIndex = 134
        Me.tabMain.TabsSpacing = -1
        Me.tabMain.TabStyle = CType(1, C1.Win.C1Command.TabStyleEnum)
        Me.tabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        Me.tabMain.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'docBetriebe
        '
        Me.docBetriebe.Controls.Add(Me.cmdDelBetriebe)
        Me.docBetriebe.Controls.Add(Me.cmdCopyBetriebe)
        Me.docBetriebe.Controls.Add(Me.picDelete)
        Me.docBetriebe.Controls.Add(Me.cmdAddBetrieb)
        Me.docBetriebe.Controls.Add(Me.grdBetriebe)
        Me.docBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docBetriebe.Location = New System.Drawing.Point(2, 27)
        Me.docBetriebe.Name = "docBetriebe"
        Me.docBetriebe.Size = New System.Drawing.Size(659, 372)
        Me.docBetriebe.TabIndex = 0
        Me.docBetriebe.Text = "Gesamtbetriebliche Erlöse"
        '
        'cmdDelBetriebe
        '
        Me.cmdDelBetriebe.Location = New System.Drawing.Point(534, 256)
        Me.cmdDelBetriebe.Name = "cmdDelBetriebe"
        Me.cmdDelBetriebe.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelBetriebe.TabIndex = 139
        Me.cmdDelBetriebe.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelBetriebe.UseVisualStyleBackColor = True
        '
        'cmdCopyBetriebe
        '
        Me.cmdCopyBetriebe.Location = New System.Drawing.Point(534, 183)
        Me.cmdCopyBetriebe.Name = "cmdCopyBetriebe"
        Me.cmdCopyBetriebe.Size = New System.Drawing.Size(110, 67)
        Me.cmdCopyBetriebe.TabIndex = 136
        Me.cmdCopyBetriebe.Text = "Daten vom letzten Jahr übernehmen"
        Me.cmdCopyBetriebe.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(575, 66)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 132
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdAddBetrieb
        '
        Me.cmdAddBetrieb.Image = CType(resources.GetObject("cmdAddBetrieb.Image"), System.Drawing.Image)
        Me.cmdAddBetrieb.Location = New System.Drawing.Point(536, 13)
        Me.cmdAddBetrieb.Name = "cmdAddBetrieb"
        Me.cmdAddBetrieb.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddBetrieb.TabIndex = 131
        Me.cmdAddBetrieb.UseVisualStyleBackColor = True
        '
        'grdBetriebe
        '
        Me.grdBetriebe.ColumnInfo = resources.GetString("grdBetriebe.ColumnInfo")
        Me.grdBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdBetriebe.Location = New System.Drawing.Point(3, 13)
        Me.grdBetriebe.Name = "grdBetriebe"
        Me.grdBetriebe.Rows.Count = 1
        Me.grdBetriebe.Rows.DefaultSize = 23
        Me.grdBetriebe.Size = New System.Drawing.Size(525, 354)
        Me.grdBetriebe.StyleInfo = resources.GetString("grdBetriebe.StyleInfo")
        Me.grdBetriebe.TabIndex = 130
        '
        'docWiesen
        '
        Me.docWiesen.Controls.Add(Me.grdWiesen)
        Me.docWiesen.Controls.Add(Me.cmdDelWiesen)
        Me.docWiesen.Controls.Add(Me.cmdCopyWiesen)
        Me.docWiesen.Controls.Add(Me.cmdAddWiese)
        Me.docWiesen.Location = New System.Drawing.Point(2, 27)
        Me.docWiesen.Name = "docWiesen"
        Me.docWiesen.Size = New System.Drawing.Size(659, 372)
        Me.docWiesen.TabIndex = 1
        Me.docWiesen.Text = "Erlöse Wiesen"
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(3, 13)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 23
        Me.grdWiesen.Size = New System.Drawing.Size(525, 354)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 139
        '
        'cmdDelWiesen
        '
        Me.cmdDelWiesen.Location = New System.Drawing.Point(534, 256)
        Me.cmdDelWiesen.Name = "cmdDelWiesen"
        Me.cmdDelWiesen.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelWiesen.TabIndex = 138
        Me.cmdDelWiesen.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelWiesen.UseVisualStyleBackColor = True
        '
        'cmdCopyWiesen
        '
        Me.cmdCopyWiesen.Location = New System.Drawing.Point(534, 183)
        Me.cmdCopyWiesen.Name = "cmdCopyWiesen"
        Me.cmdCopyWiesen.Size = New System.Drawing.Size(110, 67)
        Me.cmdCopyWiesen.TabIndex = 137
        Me.cmdCopyWiesen.Text = "Daten vom letzten Jahr übernehmen"
        Me.cmdCopyWiesen.UseVisualStyleBackColor = True
        '
        'cmdAddWiese
        '
        Me.cmdAddWiese.Image = CType(resources.GetObject("cmdAddWiese.Image"), System.Drawing.Image)
        Me.cmdAddWiese.Location = New System.Drawing.Point(536, 13)
        Me.cmdAddWiese.Name = "cmdAddWiese"
        Me.cmdAddWiese.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddWiese.TabIndex = 131
        Me.cmdAddWiese.UseVisualStyleBackColor = True
        '
        'docWiesenabschnitte
        '
        Me.docWiesenabschnitte.Controls.Add(Me.grdWiesenabschnitte)
        Me.docWiesenabschnitte.Controls.Add(Me.cmdDelWiesenab)
        Me.docWiesenabschnitte.Controls.Add(Me.cmdCopyWiesenab)
        Me.docWiesenabschnitte.Controls.Add(Me.cmdAddWiesenab)
        Me.docWiesenabschnitte.Location = New System.Drawing.Point(2, 27)
        Me.docWiesenabschnitte.Name = "docWiesenabschnitte"
        Me.docWiesenabschnitte.Size = New System.Drawing.Size(659, 372)
        Me.docWiesenabschnitte.TabIndex = 2
        Me.docWiesenabschnitte.Text = "Erlöse Wiesenabschnitte"
        '
        'grdWiesenabschnitte
        '
        Me.grdWiesenabschnitte.ColumnInfo = resources.GetString("grdWiesenabschnitte.ColumnInfo")
        Me.grdWiesenabschnitte.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesenabschnitte.Location = New System.Drawing.Point(3, 13)
        Me.grdWiesenabschnitte.Name = "grdWiesenabschnitte"
        Me.grdWiesenabschnitte.Rows.Count = 1
        Me.grdWiesenabschnitte.Rows.DefaultSize = 23
        Me.grdWiesenabschnitte.Size = New System.Drawing.Size(525, 354)
        Me.grdWiesenabschnitte.StyleInfo = resources.GetString("grdWiesenabschnitte.StyleInfo")
        Me.grdWiesenabschnitte.TabIndex = 144
        '
        'cmdDelWiesenab
        '
        Me.cmdDelWiesenab.Location = New System.Drawing.Point(534, 256)
        Me.cmdDelWiesenab.Name = "cmdDelWiesenab"
        Me.cmdDelWiesenab.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelWiesenab.TabIndex = 143
        Me.cmdDelWiesenab.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelWiesenab.UseVisualStyleBackColor = True
        '
        'cmdCopyWiesenab
        '
        Me.cmdCopyWiesenab.Location = New System.Drawing.Point(534, 183)
        Me.cmdCopyWiesenab.Name = "cmdCopyWiesenab"
        Me.cmdCopyWiesenab.Size = New System.Drawing.Size(110, 67)
        Me.cmdCopyWiesenab.TabIndex = 142
        Me.cmdCopyWiesenab.Text = "Daten vom letzten Jahr übernehmen"
        Me.cmdCopyWiesenab.UseVisualStyleBackColor = True
        '
        'cmdAddWiesenab
        '
        Me.cmdAddWiesenab.Image = CType(resources.GetObject("cmdAddWiesenab.Image"), System.Drawing.Image)
        Me.cmdAddWiesenab.Location = New System.Drawing.Point(536, 13)
        Me.cmdAddWiesenab.Name = "cmdAddWiesenab"
        Me.cmdAddWiesenab.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddWiesenab.TabIndex = 140
        Me.cmdAddWiesenab.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(610, 4)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(53, 39)
        Me.cmdExit.TabIndex = 135
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.Location = New System.Drawing.Point(474, 4)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(130, 38)
        Me.cmdRefresh.TabIndex = 136
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'frmErloese
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(668, 431)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErloese"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Erlöse"
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.docBetriebe.ResumeLayout(False)
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdBetriebe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docWiesen.ResumeLayout(False)
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docWiesenabschnitte.ResumeLayout(False)
        CType(Me.grdWiesenabschnitte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents docBetriebe As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdDelBetriebe As System.Windows.Forms.Button
    Friend WithEvents cmdCopyBetriebe As System.Windows.Forms.Button
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdAddBetrieb As System.Windows.Forms.Button
    Friend WithEvents grdBetriebe As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents docWiesen As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdDelWiesen As System.Windows.Forms.Button
    Friend WithEvents cmdCopyWiesen As System.Windows.Forms.Button
    Friend WithEvents cmdAddWiese As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents docWiesenabschnitte As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdDelWiesenab As System.Windows.Forms.Button
    Friend WithEvents cmdCopyWiesenab As System.Windows.Forms.Button
    Friend WithEvents cmdAddWiesenab As System.Windows.Forms.Button
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grdWiesenabschnitte As C1.Win.C1FlexGrid.C1FlexGrid
End Class

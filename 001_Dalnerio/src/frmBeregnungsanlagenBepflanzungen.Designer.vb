<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeregnungsanlagenBepflanzungen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeregnungsanlagenBepflanzungen))
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdGet = New System.Windows.Forms.Button()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.cmdShowAll = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cboKulturen = New System.Windows.Forms.ComboBox()
        Me.cboSorten = New System.Windows.Forms.ComboBox()
        Me.cboBetriebe = New System.Windows.Forms.ComboBox()
        Me.lblSorten = New System.Windows.Forms.Label()
        Me.cboWiesen = New System.Windows.Forms.ComboBox()
        Me.lblWiesen = New System.Windows.Forms.Label()
        Me.lblBetriebe = New System.Windows.Forms.Label()
        Me.lblKulturen = New System.Windows.Forms.Label()
        Me.lblParzellenCountNr = New System.Windows.Forms.Label()
        Me.lblParzellenCount = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdWiesen
        '
        Me.grdWiesen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdWiesen.ExtendLastCol = True
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdWiesen.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveDown
        Me.grdWiesen.Location = New System.Drawing.Point(2, 1)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 21
        Me.grdWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdWiesen.Size = New System.Drawing.Size(626, 511)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 13
        '
        'cmdGet
        '
        Me.cmdGet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGet.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGet.ForeColor = System.Drawing.Color.Red
        Me.cmdGet.Location = New System.Drawing.Point(634, 455)
        Me.cmdGet.Name = "cmdGet"
        Me.cmdGet.Size = New System.Drawing.Size(204, 57)
        Me.cmdGet.TabIndex = 15
        Me.cmdGet.Text = "Übernehmen"
        Me.cmdGet.UseVisualStyleBackColor = True
        '
        'grpFilter
        '
        Me.grpFilter.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.grpFilter.Controls.Add(Me.cmdShowAll)
        Me.grpFilter.Controls.Add(Me.cmdSelectAll)
        Me.grpFilter.Controls.Add(Me.cboKulturen)
        Me.grpFilter.Controls.Add(Me.cboSorten)
        Me.grpFilter.Controls.Add(Me.cboBetriebe)
        Me.grpFilter.Controls.Add(Me.lblSorten)
        Me.grpFilter.Controls.Add(Me.cboWiesen)
        Me.grpFilter.Controls.Add(Me.lblWiesen)
        Me.grpFilter.Controls.Add(Me.lblBetriebe)
        Me.grpFilter.Controls.Add(Me.lblKulturen)
        Me.grpFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFilter.Location = New System.Drawing.Point(634, 34)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(204, 290)
        Me.grpFilter.TabIndex = 16
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        Me.grpFilter.UseCompatibleTextRendering = True
        '
        'cmdShowAll
        '
        Me.cmdShowAll.Location = New System.Drawing.Point(15, 205)
        Me.cmdShowAll.Name = "cmdShowAll"
        Me.cmdShowAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdShowAll.TabIndex = 9
        Me.cmdShowAll.Text = "Alles anzeigen"
        Me.cmdShowAll.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectAll.Location = New System.Drawing.Point(15, 246)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdSelectAll.TabIndex = 17
        Me.cmdSelectAll.Text = "Alles Markieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cboKulturen
        '
        Me.cboKulturen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKulturen.DropDownWidth = 250
        Me.cboKulturen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKulturen.FormattingEnabled = True
        Me.cboKulturen.Location = New System.Drawing.Point(15, 178)
        Me.cboKulturen.Name = "cboKulturen"
        Me.cboKulturen.Size = New System.Drawing.Size(168, 26)
        Me.cboKulturen.TabIndex = 4
        '
        'cboSorten
        '
        Me.cboSorten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSorten.DropDownWidth = 250
        Me.cboSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSorten.FormattingEnabled = True
        Me.cboSorten.Location = New System.Drawing.Point(15, 41)
        Me.cboSorten.Name = "cboSorten"
        Me.cboSorten.Size = New System.Drawing.Size(168, 26)
        Me.cboSorten.TabIndex = 1
        '
        'cboBetriebe
        '
        Me.cboBetriebe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBetriebe.DropDownWidth = 250
        Me.cboBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetriebe.FormattingEnabled = True
        Me.cboBetriebe.Location = New System.Drawing.Point(15, 132)
        Me.cboBetriebe.Name = "cboBetriebe"
        Me.cboBetriebe.Size = New System.Drawing.Size(168, 26)
        Me.cboBetriebe.TabIndex = 3
        '
        'lblSorten
        '
        Me.lblSorten.AutoSize = True
        Me.lblSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSorten.Location = New System.Drawing.Point(12, 20)
        Me.lblSorten.Name = "lblSorten"
        Me.lblSorten.Size = New System.Drawing.Size(56, 18)
        Me.lblSorten.TabIndex = 5
        Me.lblSorten.Text = "Sorten:"
        '
        'cboWiesen
        '
        Me.cboWiesen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWiesen.DropDownWidth = 250
        Me.cboWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWiesen.FormattingEnabled = True
        Me.cboWiesen.Location = New System.Drawing.Point(15, 88)
        Me.cboWiesen.Name = "cboWiesen"
        Me.cboWiesen.Size = New System.Drawing.Size(168, 26)
        Me.cboWiesen.TabIndex = 2
        '
        'lblWiesen
        '
        Me.lblWiesen.AutoSize = True
        Me.lblWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesen.Location = New System.Drawing.Point(12, 70)
        Me.lblWiesen.Name = "lblWiesen"
        Me.lblWiesen.Size = New System.Drawing.Size(62, 18)
        Me.lblWiesen.TabIndex = 6
        Me.lblWiesen.Text = "Wiesen:"
        '
        'lblBetriebe
        '
        Me.lblBetriebe.AutoSize = True
        Me.lblBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebe.Location = New System.Drawing.Point(12, 114)
        Me.lblBetriebe.Name = "lblBetriebe"
        Me.lblBetriebe.Size = New System.Drawing.Size(66, 18)
        Me.lblBetriebe.TabIndex = 7
        Me.lblBetriebe.Text = "Betriebe:"
        '
        'lblKulturen
        '
        Me.lblKulturen.AutoSize = True
        Me.lblKulturen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKulturen.Location = New System.Drawing.Point(12, 160)
        Me.lblKulturen.Name = "lblKulturen"
        Me.lblKulturen.Size = New System.Drawing.Size(66, 18)
        Me.lblKulturen.TabIndex = 8
        Me.lblKulturen.Text = "Kulturen:"
        '
        'lblParzellenCountNr
        '
        Me.lblParzellenCountNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblParzellenCountNr.AutoSize = True
        Me.lblParzellenCountNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParzellenCountNr.Location = New System.Drawing.Point(405, 515)
        Me.lblParzellenCountNr.Name = "lblParzellenCountNr"
        Me.lblParzellenCountNr.Size = New System.Drawing.Size(17, 18)
        Me.lblParzellenCountNr.TabIndex = 32
        Me.lblParzellenCountNr.Text = "0"
        '
        'lblParzellenCount
        '
        Me.lblParzellenCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblParzellenCount.AutoSize = True
        Me.lblParzellenCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParzellenCount.Location = New System.Drawing.Point(-1, 515)
        Me.lblParzellenCount.Name = "lblParzellenCount"
        Me.lblParzellenCount.Size = New System.Drawing.Size(322, 18)
        Me.lblParzellenCount.TabIndex = 31
        Me.lblParzellenCount.Text = "Anzahl Wiesenabschnitte/Sortenquartiere:"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(745, 1)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(103, 38)
        Me.cmdExit.TabIndex = 33
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'frmBeregnungsanlagenBepflanzungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 542)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblParzellenCountNr)
        Me.Controls.Add(Me.lblParzellenCount)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.cmdGet)
        Me.Controls.Add(Me.grdWiesen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBeregnungsanlagenBepflanzungen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bepflanzungen Beregnungsanlage"
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdGet As System.Windows.Forms.Button
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents cmdShowAll As System.Windows.Forms.Button
    Friend WithEvents cboKulturen As System.Windows.Forms.ComboBox
    Friend WithEvents cboSorten As System.Windows.Forms.ComboBox
    Friend WithEvents cboBetriebe As System.Windows.Forms.ComboBox
    Friend WithEvents lblSorten As System.Windows.Forms.Label
    Friend WithEvents cboWiesen As System.Windows.Forms.ComboBox
    Friend WithEvents lblWiesen As System.Windows.Forms.Label
    Friend WithEvents lblBetriebe As System.Windows.Forms.Label
    Friend WithEvents lblKulturen As System.Windows.Forms.Label
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents lblParzellenCountNr As System.Windows.Forms.Label
    Friend WithEvents lblParzellenCount As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class

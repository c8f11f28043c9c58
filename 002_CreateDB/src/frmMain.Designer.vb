Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lbldalneriodb As System.Windows.Forms.Label
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdDetach As System.Windows.Forms.Button
    Friend WithEvents cmdcreate As System.Windows.Forms.Button
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents lblDB As System.Windows.Forms.Label
    Friend WithEvents lblGedult As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.lblDB = New System.Windows.Forms.Label
        Me.lblGedult = New System.Windows.Forms.Label
        Me.lbldalneriodb = New System.Windows.Forms.Label
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdDetach = New System.Windows.Forms.Button
        Me.cmdcreate = New System.Windows.Forms.Button
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Timer
        '
        Me.Timer.Interval = 2000
        '
        'lblDB
        '
        Me.lblDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDB.Location = New System.Drawing.Point(10, 5)
        Me.lblDB.Name = "lblDB"
        Me.lblDB.Size = New System.Drawing.Size(380, 40)
        Me.lblDB.TabIndex = 0
        Me.lblDB.Text = "Datenbanksystem wird eingerichtet!"
        Me.lblDB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGedult
        '
        Me.lblGedult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGedult.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGedult.Location = New System.Drawing.Point(11, 81)
        Me.lblGedult.Name = "lblGedult"
        Me.lblGedult.Size = New System.Drawing.Size(385, 25)
        Me.lblGedult.TabIndex = 1
        Me.lblGedult.Text = "Bitte haben Sie ein wenig Geduld..."
        Me.lblGedult.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbldalneriodb
        '
        Me.lbldalneriodb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbldalneriodb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldalneriodb.Location = New System.Drawing.Point(12, 45)
        Me.lbldalneriodb.Name = "lbldalneriodb"
        Me.lbldalneriodb.Size = New System.Drawing.Size(385, 25)
        Me.lbldalneriodb.TabIndex = 2
        Me.lbldalneriodb.Text = "..."
        Me.lbldalneriodb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(2, 134)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(96, 31)
        Me.cmdDelete.TabIndex = 3
        Me.cmdDelete.Text = "DB Löschen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdDetach
        '
        Me.cmdDetach.Location = New System.Drawing.Point(104, 134)
        Me.cmdDetach.Name = "cmdDetach"
        Me.cmdDetach.Size = New System.Drawing.Size(96, 31)
        Me.cmdDetach.TabIndex = 4
        Me.cmdDetach.Text = "DB Detach"
        Me.cmdDetach.UseVisualStyleBackColor = True
        '
        'cmdcreate
        '
        Me.cmdcreate.Location = New System.Drawing.Point(206, 134)
        Me.cmdcreate.Name = "cmdcreate"
        Me.cmdcreate.Size = New System.Drawing.Size(96, 31)
        Me.cmdcreate.TabIndex = 5
        Me.cmdcreate.Text = "DB Create"
        Me.cmdcreate.UseVisualStyleBackColor = True
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Location = New System.Drawing.Point(308, 134)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(96, 31)
        Me.cmdUpdate.TabIndex = 6
        Me.cmdUpdate.Text = "DB Update"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(404, 166)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.cmdcreate)
        Me.Controls.Add(Me.cmdDetach)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.lbldalneriodb)
        Me.Controls.Add(Me.lblGedult)
        Me.Controls.Add(Me.lblDB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "Datenbank DALNERIO wird erstellt...."
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

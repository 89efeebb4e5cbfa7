<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(main))
        Me.gb1 = New System.Windows.Forms.GroupBox()
        Me.cls = New System.Windows.Forms.Button()
        Me.selfile = New System.Windows.Forms.Button()
        Me.infile = New System.Windows.Forms.TextBox()
        Me.grab = New System.Windows.Forms.Button()
        Me.bexit = New System.Windows.Forms.Button()
        Me.OpenDlg = New System.Windows.Forms.OpenFileDialog()
        Me.gb2 = New System.Windows.Forms.GroupBox()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.lv = New System.Windows.Forms.ListView()
        Me.c1 = New System.Windows.Forms.ColumnHeader()
        Me.c2 = New System.Windows.Forms.ColumnHeader()
        Me.c3 = New System.Windows.Forms.ColumnHeader()
        Me.c4 = New System.Windows.Forms.ColumnHeader()
        Me.about = New System.Windows.Forms.Button()
        Me.gb1.SuspendLayout()
        Me.gb2.SuspendLayout()
        Me.SuspendLayout()
        '
        'gb1
        '
        Me.gb1.Controls.Add(Me.cls)
        Me.gb1.Controls.Add(Me.selfile)
        Me.gb1.Controls.Add(Me.infile)
        Me.gb1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gb1.Location = New System.Drawing.Point(12, 12)
        Me.gb1.Name = "gb1"
        Me.gb1.Size = New System.Drawing.Size(379, 46)
        Me.gb1.TabIndex = 1
        Me.gb1.TabStop = False
        Me.gb1.Text = "Selected obml-file"
        '
        'cls
        '
        Me.cls.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cls.Location = New System.Drawing.Point(348, 14)
        Me.cls.Name = "cls"
        Me.cls.Size = New System.Drawing.Size(25, 23)
        Me.cls.TabIndex = 3
        Me.cls.Text = "&X"
        Me.cls.UseVisualStyleBackColor = True
        '
        'selfile
        '
        Me.selfile.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.selfile.Location = New System.Drawing.Point(317, 14)
        Me.selfile.Name = "selfile"
        Me.selfile.Size = New System.Drawing.Size(25, 23)
        Me.selfile.TabIndex = 2
        Me.selfile.Text = "..."
        Me.selfile.UseVisualStyleBackColor = True
        '
        'infile
        '
        Me.infile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.infile.Location = New System.Drawing.Point(6, 17)
        Me.infile.Name = "infile"
        Me.infile.Size = New System.Drawing.Size(305, 20)
        Me.infile.TabIndex = 1
        '
        'grab
        '
        Me.grab.Enabled = False
        Me.grab.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.grab.Location = New System.Drawing.Point(12, 299)
        Me.grab.Name = "grab"
        Me.grab.Size = New System.Drawing.Size(122, 23)
        Me.grab.TabIndex = 2
        Me.grab.Text = "&Grab pictures"
        Me.grab.UseVisualStyleBackColor = True
        '
        'bexit
        '
        Me.bexit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.bexit.Location = New System.Drawing.Point(269, 299)
        Me.bexit.Name = "bexit"
        Me.bexit.Size = New System.Drawing.Size(122, 23)
        Me.bexit.TabIndex = 4
        Me.bexit.Text = "E&xit"
        Me.bexit.UseVisualStyleBackColor = True
        '
        'OpenDlg
        '
        Me.OpenDlg.Filter = "MiniOpera files (*.obml, *.obml15)|*.obml;*.obml15|All files (*.*)|*.*"
        Me.OpenDlg.Title = "Open OBML file"
        '
        'gb2
        '
        Me.gb2.Controls.Add(Me.pb)
        Me.gb2.Controls.Add(Me.lv)
        Me.gb2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gb2.Location = New System.Drawing.Point(12, 64)
        Me.gb2.Name = "gb2"
        Me.gb2.Size = New System.Drawing.Size(379, 229)
        Me.gb2.TabIndex = 5
        Me.gb2.TabStop = False
        Me.gb2.Text = "Processing table"
        '
        'pb
        '
        Me.pb.Location = New System.Drawing.Point(6, 213)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(367, 10)
        Me.pb.Step = 1
        Me.pb.TabIndex = 4
        '
        'lv
        '
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.c1, Me.c2, Me.c3, Me.c4})
        Me.lv.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lv.FullRowSelect = True
        Me.lv.GridLines = True
        Me.lv.Location = New System.Drawing.Point(6, 19)
        Me.lv.MultiSelect = False
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(367, 188)
        Me.lv.TabIndex = 0
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'c1
        '
        Me.c1.Text = "Item"
        Me.c1.Width = 65
        '
        'c2
        '
        Me.c2.Text = "Offset"
        Me.c2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.c2.Width = 105
        '
        'c3
        '
        Me.c3.Text = "Lenght"
        Me.c3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.c3.Width = 105
        '
        'c4
        '
        Me.c4.Text = "Type"
        Me.c4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.c4.Width = 68
        '
        'about
        '
        Me.about.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.about.Location = New System.Drawing.Point(141, 299)
        Me.about.Name = "about"
        Me.about.Size = New System.Drawing.Size(122, 23)
        Me.about.TabIndex = 6
        Me.about.Text = "&About"
        Me.about.UseVisualStyleBackColor = True
        '
        'main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 334)
        Me.Controls.Add(Me.about)
        Me.Controls.Add(Me.gb2)
        Me.Controls.Add(Me.bexit)
        Me.Controls.Add(Me.grab)
        Me.Controls.Add(Me.gb1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "obml2pic beta"
        Me.gb1.ResumeLayout(False)
        Me.gb1.PerformLayout()
        Me.gb2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gb1 As System.Windows.Forms.GroupBox
    Friend WithEvents selfile As System.Windows.Forms.Button
    Friend WithEvents infile As System.Windows.Forms.TextBox
    Friend WithEvents grab As System.Windows.Forms.Button
    Friend WithEvents bexit As System.Windows.Forms.Button
    Friend WithEvents OpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents gb2 As System.Windows.Forms.GroupBox
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents c1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents c2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents c3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents c4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents cls As System.Windows.Forms.Button
    Friend WithEvents about As System.Windows.Forms.Button
End Class

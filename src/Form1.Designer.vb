<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.virtualPanel = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.VOverlap = New System.Windows.Forms.TextBox
        Me.VRows = New System.Windows.Forms.TextBox
        Me.VCurRowCnt = New System.Windows.Forms.TextBox
        Me.VCurTop = New System.Windows.Forms.TextBox
        Me.sortPanel = New System.Windows.Forms.Panel
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.SKO3D = New System.Windows.Forms.RadioButton
        Me.SKO3A = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.SKO2D = New System.Windows.Forms.RadioButton
        Me.SKO2A = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.SKO1D = New System.Windows.Forms.RadioButton
        Me.SKO1A = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.SortKey3 = New System.Windows.Forms.TextBox
        Me.SortKey2 = New System.Windows.Forms.TextBox
        Me.SortKey1 = New System.Windows.Forms.TextBox
        Me.autoSort = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Option2 = New System.Windows.Forms.RadioButton
        Me.Option1 = New System.Windows.Forms.RadioButton
        Me.cellPanel = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.formulaPanel = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.spread = New AxFPSpreadADO.AxfpSpread
        Me.spanPanel = New System.Windows.Forms.Panel
        Me.colMerge = New System.Windows.Forms.CheckBox
        Me.rowMerge = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.virtualPanel.SuspendLayout()
        Me.sortPanel.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.cellPanel.SuspendLayout()
        Me.formulaPanel.SuspendLayout()
        CType(Me.spread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spanPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'virtualPanel
        '
        Me.virtualPanel.Controls.Add(Me.Label5)
        Me.virtualPanel.Controls.Add(Me.Label4)
        Me.virtualPanel.Controls.Add(Me.Label3)
        Me.virtualPanel.Controls.Add(Me.Label2)
        Me.virtualPanel.Controls.Add(Me.Label1)
        Me.virtualPanel.Controls.Add(Me.VOverlap)
        Me.virtualPanel.Controls.Add(Me.VRows)
        Me.virtualPanel.Controls.Add(Me.VCurRowCnt)
        Me.virtualPanel.Controls.Add(Me.VCurTop)
        Me.virtualPanel.Location = New System.Drawing.Point(0, 435)
        Me.virtualPanel.Name = "virtualPanel"
        Me.virtualPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.virtualPanel.Size = New System.Drawing.Size(676, 141)
        Me.virtualPanel.TabIndex = 1
        Me.virtualPanel.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(262, 100)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(340, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Number of records in overlap buffer:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(340, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(226, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Number or rows requested at a time by spread:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(340, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Number of rows in virtual buffer:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(340, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Current top row in virutal buffer:"
        '
        'VOverlap
        '
        Me.VOverlap.Location = New System.Drawing.Point(567, 112)
        Me.VOverlap.Name = "VOverlap"
        Me.VOverlap.Size = New System.Drawing.Size(91, 20)
        Me.VOverlap.TabIndex = 3
        Me.VOverlap.Text = "5"
        '
        'VRows
        '
        Me.VRows.Location = New System.Drawing.Point(567, 75)
        Me.VRows.Name = "VRows"
        Me.VRows.Size = New System.Drawing.Size(91, 20)
        Me.VRows.TabIndex = 2
        Me.VRows.Text = "20"
        '
        'VCurRowCnt
        '
        Me.VCurRowCnt.Location = New System.Drawing.Point(567, 42)
        Me.VCurRowCnt.Name = "VCurRowCnt"
        Me.VCurRowCnt.Size = New System.Drawing.Size(91, 20)
        Me.VCurRowCnt.TabIndex = 1
        '
        'VCurTop
        '
        Me.VCurTop.Location = New System.Drawing.Point(567, 11)
        Me.VCurTop.Name = "VCurTop"
        Me.VCurTop.Size = New System.Drawing.Size(91, 20)
        Me.VCurTop.TabIndex = 0
        '
        'sortPanel
        '
        Me.sortPanel.Controls.Add(Me.GroupBox4)
        Me.sortPanel.Controls.Add(Me.GroupBox3)
        Me.sortPanel.Controls.Add(Me.GroupBox2)
        Me.sortPanel.Controls.Add(Me.Label8)
        Me.sortPanel.Controls.Add(Me.Label7)
        Me.sortPanel.Controls.Add(Me.Label6)
        Me.sortPanel.Controls.Add(Me.SortKey3)
        Me.sortPanel.Controls.Add(Me.SortKey2)
        Me.sortPanel.Controls.Add(Me.SortKey1)
        Me.sortPanel.Controls.Add(Me.autoSort)
        Me.sortPanel.Controls.Add(Me.GroupBox1)
        Me.sortPanel.Location = New System.Drawing.Point(2, 434)
        Me.sortPanel.Name = "sortPanel"
        Me.sortPanel.Size = New System.Drawing.Size(676, 142)
        Me.sortPanel.TabIndex = 2
        Me.sortPanel.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.SKO3D)
        Me.GroupBox4.Controls.Add(Me.SKO3A)
        Me.GroupBox4.Location = New System.Drawing.Point(343, 74)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(200, 28)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = False
        '
        'SKO3D
        '
        Me.SKO3D.AutoSize = True
        Me.SKO3D.Location = New System.Drawing.Point(109, 7)
        Me.SKO3D.Name = "SKO3D"
        Me.SKO3D.Size = New System.Drawing.Size(82, 17)
        Me.SKO3D.TabIndex = 3
        Me.SKO3D.TabStop = True
        Me.SKO3D.Text = "Descending"
        Me.SKO3D.UseVisualStyleBackColor = True
        '
        'SKO3A
        '
        Me.SKO3A.AutoSize = True
        Me.SKO3A.Location = New System.Drawing.Point(7, 7)
        Me.SKO3A.Name = "SKO3A"
        Me.SKO3A.Size = New System.Drawing.Size(75, 17)
        Me.SKO3A.TabIndex = 2
        Me.SKO3A.TabStop = True
        Me.SKO3A.Text = "Ascending"
        Me.SKO3A.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.SKO2D)
        Me.GroupBox3.Controls.Add(Me.SKO2A)
        Me.GroupBox3.Location = New System.Drawing.Point(343, 46)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(200, 28)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        '
        'SKO2D
        '
        Me.SKO2D.AutoSize = True
        Me.SKO2D.Location = New System.Drawing.Point(109, 7)
        Me.SKO2D.Name = "SKO2D"
        Me.SKO2D.Size = New System.Drawing.Size(82, 17)
        Me.SKO2D.TabIndex = 3
        Me.SKO2D.TabStop = True
        Me.SKO2D.Text = "Descending"
        Me.SKO2D.UseVisualStyleBackColor = True
        '
        'SKO2A
        '
        Me.SKO2A.AutoSize = True
        Me.SKO2A.Location = New System.Drawing.Point(7, 7)
        Me.SKO2A.Name = "SKO2A"
        Me.SKO2A.Size = New System.Drawing.Size(75, 17)
        Me.SKO2A.TabIndex = 2
        Me.SKO2A.TabStop = True
        Me.SKO2A.Text = "Ascending"
        Me.SKO2A.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SKO1D)
        Me.GroupBox2.Controls.Add(Me.SKO1A)
        Me.GroupBox2.Location = New System.Drawing.Point(343, 18)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 28)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        '
        'SKO1D
        '
        Me.SKO1D.AutoSize = True
        Me.SKO1D.Location = New System.Drawing.Point(109, 9)
        Me.SKO1D.Name = "SKO1D"
        Me.SKO1D.Size = New System.Drawing.Size(82, 17)
        Me.SKO1D.TabIndex = 1
        Me.SKO1D.TabStop = True
        Me.SKO1D.Text = "Descending"
        Me.SKO1D.UseVisualStyleBackColor = True
        '
        'SKO1A
        '
        Me.SKO1A.AutoSize = True
        Me.SKO1A.Location = New System.Drawing.Point(7, 9)
        Me.SKO1A.Name = "SKO1A"
        Me.SKO1A.Size = New System.Drawing.Size(75, 17)
        Me.SKO1A.TabIndex = 0
        Me.SKO1A.TabStop = True
        Me.SKO1A.Text = "Ascending"
        Me.SKO1A.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(137, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(140, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Thrid column/row to sort on:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(137, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(153, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Second column/row to sort on:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(137, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(135, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "First column/row to sort on:"
        '
        'SortKey3
        '
        Me.SortKey3.Location = New System.Drawing.Point(296, 80)
        Me.SortKey3.Name = "SortKey3"
        Me.SortKey3.Size = New System.Drawing.Size(29, 20)
        Me.SortKey3.TabIndex = 4
        Me.SortKey3.Text = "3"
        '
        'SortKey2
        '
        Me.SortKey2.Location = New System.Drawing.Point(296, 53)
        Me.SortKey2.Name = "SortKey2"
        Me.SortKey2.Size = New System.Drawing.Size(29, 20)
        Me.SortKey2.TabIndex = 3
        Me.SortKey2.Text = "2"
        '
        'SortKey1
        '
        Me.SortKey1.Location = New System.Drawing.Point(296, 25)
        Me.SortKey1.Name = "SortKey1"
        Me.SortKey1.Size = New System.Drawing.Size(29, 20)
        Me.SortKey1.TabIndex = 2
        Me.SortKey1.Text = "1"
        '
        'autoSort
        '
        Me.autoSort.AutoSize = True
        Me.autoSort.Location = New System.Drawing.Point(8, 108)
        Me.autoSort.Name = "autoSort"
        Me.autoSort.Size = New System.Drawing.Size(70, 17)
        Me.autoSort.TabIndex = 1
        Me.autoSort.Text = "Auto Sort"
        Me.autoSort.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Option2)
        Me.GroupBox1.Controls.Add(Me.Option1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(84, 72)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sort By"
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Location = New System.Drawing.Point(7, 42)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(65, 17)
        Me.Option2.TabIndex = 1
        Me.Option2.TabStop = True
        Me.Option2.Text = "Columns"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Location = New System.Drawing.Point(7, 19)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(52, 17)
        Me.Option1.TabIndex = 0
        Me.Option1.TabStop = True
        Me.Option1.Text = "Rows"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'cellPanel
        '
        Me.cellPanel.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cellPanel.Controls.Add(Me.Label10)
        Me.cellPanel.Location = New System.Drawing.Point(684, 452)
        Me.cellPanel.Name = "cellPanel"
        Me.cellPanel.Size = New System.Drawing.Size(726, 132)
        Me.cellPanel.TabIndex = 3
        Me.cellPanel.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(307, 101)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Spread offers a vast amount of cell level customizing with the 13 built in celltyp" & _
            "es. AND now with the new Custom Cell Type customizing cells has gone to new extre" & _
            "mes."
        '
        'formulaPanel
        '
        Me.formulaPanel.Controls.Add(Me.Label9)
        Me.formulaPanel.Location = New System.Drawing.Point(2, 591)
        Me.formulaPanel.Name = "formulaPanel"
        Me.formulaPanel.Size = New System.Drawing.Size(674, 149)
        Me.formulaPanel.TabIndex = 2
        Me.formulaPanel.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(14, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(634, 112)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Spread 8 adds close to 100 new formulas.  Additionally, create your own formulas " & _
            "with Spread's AddCustomFunction method. Enter your functions in code or at run ti" & _
            "me. "
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(344, 625)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker1.TabIndex = 3
        Me.DateTimePicker1.Visible = False
        '
        'spread
        '
        Me.spread.DataSource = Nothing
        Me.spread.Dock = System.Windows.Forms.DockStyle.Top
        Me.spread.Location = New System.Drawing.Point(0, 0)
        Me.spread.Name = "spread"
        Me.spread.OcxState = CType(resources.GetObject("spread.OcxState"), System.Windows.Forms.AxHost.State)
        Me.spread.Size = New System.Drawing.Size(755, 329)
        Me.spread.TabIndex = 0
        '
        'spanPanel
        '
        Me.spanPanel.Controls.Add(Me.colMerge)
        Me.spanPanel.Controls.Add(Me.rowMerge)
        Me.spanPanel.Controls.Add(Me.Label11)
        Me.spanPanel.Location = New System.Drawing.Point(7, 323)
        Me.spanPanel.Name = "spanPanel"
        Me.spanPanel.Size = New System.Drawing.Size(725, 101)
        Me.spanPanel.TabIndex = 4
        '
        'colMerge
        '
        Me.colMerge.AutoSize = True
        Me.colMerge.Location = New System.Drawing.Point(220, 39)
        Me.colMerge.Name = "colMerge"
        Me.colMerge.Size = New System.Drawing.Size(99, 17)
        Me.colMerge.TabIndex = 2
        Me.colMerge.Text = "Merge Columns"
        Me.colMerge.UseVisualStyleBackColor = True
        '
        'rowMerge
        '
        Me.rowMerge.AutoSize = True
        Me.rowMerge.Location = New System.Drawing.Point(220, 12)
        Me.rowMerge.Name = "rowMerge"
        Me.rowMerge.Size = New System.Drawing.Size(86, 17)
        Me.rowMerge.TabIndex = 1
        Me.rowMerge.Text = "Merge Rows"
        Me.rowMerge.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(186, 72)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Create spans in headers or the sheet or have cells automatically merge."
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(755, 491)
        Me.Controls.Add(Me.spanPanel)
        Me.Controls.Add(Me.cellPanel)
        Me.Controls.Add(Me.formulaPanel)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.sortPanel)
        Me.Controls.Add(Me.virtualPanel)
        Me.Controls.Add(Me.spread)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Form1"
        Me.virtualPanel.ResumeLayout(False)
        Me.virtualPanel.PerformLayout()
        Me.sortPanel.ResumeLayout(False)
        Me.sortPanel.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.cellPanel.ResumeLayout(False)
        Me.formulaPanel.ResumeLayout(False)
        CType(Me.spread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spanPanel.ResumeLayout(False)
        Me.spanPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spread As AxFPSpreadADO.AxfpSpread
    Friend WithEvents virtualPanel As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VOverlap As System.Windows.Forms.TextBox
    Friend WithEvents VRows As System.Windows.Forms.TextBox
    Friend WithEvents VCurRowCnt As System.Windows.Forms.TextBox
    Friend WithEvents VCurTop As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents sortPanel As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SortKey3 As System.Windows.Forms.TextBox
    Friend WithEvents SortKey2 As System.Windows.Forms.TextBox
    Friend WithEvents SortKey1 As System.Windows.Forms.TextBox
    Friend WithEvents autoSort As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents SKO3D As System.Windows.Forms.RadioButton
    Friend WithEvents SKO3A As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents SKO2D As System.Windows.Forms.RadioButton
    Friend WithEvents SKO2A As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SKO1D As System.Windows.Forms.RadioButton
    Friend WithEvents SKO1A As System.Windows.Forms.RadioButton
    Friend WithEvents formulaPanel As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cellPanel As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents spanPanel As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents colMerge As System.Windows.Forms.CheckBox
    Friend WithEvents rowMerge As System.Windows.Forms.CheckBox
End Class

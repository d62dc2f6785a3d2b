<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatsForm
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
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatsForm))
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.txt_ScanFileName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_ScanStart = New System.Windows.Forms.TextBox
        Me.txt_ScanEnd = New System.Windows.Forms.TextBox
        Me.txt_ScanTotal = New System.Windows.Forms.TextBox
        Me.button_ListTimes = New System.Windows.Forms.Button
        Me.button_Export = New System.Windows.Forms.Button
        Me.button_Close = New System.Windows.Forms.Button
        Me.button_PrevPage = New System.Windows.Forms.Button
        Me.button_NextPage = New System.Windows.Forms.Button
        Me.txt_Limit = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txt_Total = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txt_PageCurrent = New System.Windows.Forms.TextBox
        Me.lbl_Page = New System.Windows.Forms.Label
        Me.lbl_PageOf = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txt_ConnectionString = New System.Windows.Forms.TextBox
        Me.txt_PreCalcListingTotal = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txt_PreCalcProcessingTotal = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txt_PreCalcIndexingTotal = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(14, 294)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(835, 260)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'txt_ScanFileName
        '
        Me.txt_ScanFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ScanFileName.Location = New System.Drawing.Point(126, 12)
        Me.txt_ScanFileName.Name = "txt_ScanFileName"
        Me.txt_ScanFileName.ReadOnly = True
        Me.txt_ScanFileName.Size = New System.Drawing.Size(723, 20)
        Me.txt_ScanFileName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Scan File Path:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Scan Start Time: "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(18, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Scan End Time: "
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(607, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Scan Total Time:"
        '
        'txt_ScanStart
        '
        Me.txt_ScanStart.Location = New System.Drawing.Point(117, 80)
        Me.txt_ScanStart.Name = "txt_ScanStart"
        Me.txt_ScanStart.ReadOnly = True
        Me.txt_ScanStart.Size = New System.Drawing.Size(136, 20)
        Me.txt_ScanStart.TabIndex = 6
        '
        'txt_ScanEnd
        '
        Me.txt_ScanEnd.Location = New System.Drawing.Point(117, 106)
        Me.txt_ScanEnd.Name = "txt_ScanEnd"
        Me.txt_ScanEnd.ReadOnly = True
        Me.txt_ScanEnd.Size = New System.Drawing.Size(136, 20)
        Me.txt_ScanEnd.TabIndex = 7
        '
        'txt_ScanTotal
        '
        Me.txt_ScanTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ScanTotal.Location = New System.Drawing.Point(712, 103)
        Me.txt_ScanTotal.Name = "txt_ScanTotal"
        Me.txt_ScanTotal.ReadOnly = True
        Me.txt_ScanTotal.Size = New System.Drawing.Size(136, 20)
        Me.txt_ScanTotal.TabIndex = 8
        '
        'button_ListTimes
        '
        Me.button_ListTimes.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_ListTimes.Location = New System.Drawing.Point(20, 265)
        Me.button_ListTimes.Name = "button_ListTimes"
        Me.button_ListTimes.Size = New System.Drawing.Size(205, 23)
        Me.button_ListTimes.TabIndex = 9
        Me.button_ListTimes.Text = "List File Scan Times"
        Me.button_ListTimes.UseVisualStyleBackColor = True
        '
        'button_Export
        '
        Me.button_Export.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_Export.Location = New System.Drawing.Point(241, 265)
        Me.button_Export.Name = "button_Export"
        Me.button_Export.Size = New System.Drawing.Size(205, 23)
        Me.button_Export.TabIndex = 10
        Me.button_Export.Text = "Export File Scan Times (CSV)"
        Me.button_Export.UseVisualStyleBackColor = True
        '
        'button_Close
        '
        Me.button_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button_Close.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_Close.Location = New System.Drawing.Point(772, 563)
        Me.button_Close.Name = "button_Close"
        Me.button_Close.Size = New System.Drawing.Size(77, 34)
        Me.button_Close.TabIndex = 11
        Me.button_Close.Text = "Close"
        Me.button_Close.UseVisualStyleBackColor = True
        '
        'button_PrevPage
        '
        Me.button_PrevPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button_PrevPage.Enabled = False
        Me.button_PrevPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_PrevPage.Location = New System.Drawing.Point(789, 265)
        Me.button_PrevPage.Name = "button_PrevPage"
        Me.button_PrevPage.Size = New System.Drawing.Size(30, 23)
        Me.button_PrevPage.TabIndex = 12
        Me.button_PrevPage.Text = "<"
        Me.button_PrevPage.UseVisualStyleBackColor = True
        '
        'button_NextPage
        '
        Me.button_NextPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button_NextPage.Enabled = False
        Me.button_NextPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_NextPage.Location = New System.Drawing.Point(825, 265)
        Me.button_NextPage.Name = "button_NextPage"
        Me.button_NextPage.Size = New System.Drawing.Size(30, 23)
        Me.button_NextPage.TabIndex = 13
        Me.button_NextPage.Text = ">"
        Me.button_NextPage.UseVisualStyleBackColor = True
        '
        'txt_Limit
        '
        Me.txt_Limit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_Limit.Location = New System.Drawing.Point(51, 560)
        Me.txt_Limit.Name = "txt_Limit"
        Me.txt_Limit.Size = New System.Drawing.Size(37, 20)
        Me.txt_Limit.TabIndex = 14
        Me.txt_Limit.Text = "50"
        Me.txt_Limit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 563)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Show "
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(94, 563)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "at at time."
        '
        'txt_Total
        '
        Me.txt_Total.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Total.Location = New System.Drawing.Point(535, 267)
        Me.txt_Total.Name = "txt_Total"
        Me.txt_Total.ReadOnly = True
        Me.txt_Total.Size = New System.Drawing.Size(98, 20)
        Me.txt_Total.TabIndex = 18
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(464, 271)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 12)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Total Files:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(17, 141)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(833, 105)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Notes:"
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(251, 80)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = resources.GetString("Label9.Text")
        '
        'txt_PageCurrent
        '
        Me.txt_PageCurrent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_PageCurrent.Location = New System.Drawing.Point(695, 267)
        Me.txt_PageCurrent.Name = "txt_PageCurrent"
        Me.txt_PageCurrent.Size = New System.Drawing.Size(31, 20)
        Me.txt_PageCurrent.TabIndex = 34
        '
        'lbl_Page
        '
        Me.lbl_Page.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Page.AutoSize = True
        Me.lbl_Page.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Page.Location = New System.Drawing.Point(656, 271)
        Me.lbl_Page.Name = "lbl_Page"
        Me.lbl_Page.Size = New System.Drawing.Size(33, 12)
        Me.lbl_Page.TabIndex = 33
        Me.lbl_Page.Text = "Page"
        '
        'lbl_PageOf
        '
        Me.lbl_PageOf.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_PageOf.AutoSize = True
        Me.lbl_PageOf.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_PageOf.Location = New System.Drawing.Point(732, 271)
        Me.lbl_PageOf.Name = "lbl_PageOf"
        Me.lbl_PageOf.Size = New System.Drawing.Size(19, 12)
        Me.lbl_PageOf.TabIndex = 35
        Me.lbl_PageOf.Text = "of "
        '
        'Label15
        '
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 43)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(108, 12)
        Me.Label15.TabIndex = 37
        Me.Label15.Text = "Connection String:"
        '
        'txt_ConnectionString
        '
        Me.txt_ConnectionString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ConnectionString.Location = New System.Drawing.Point(126, 40)
        Me.txt_ConnectionString.Name = "txt_ConnectionString"
        Me.txt_ConnectionString.ReadOnly = True
        Me.txt_ConnectionString.Size = New System.Drawing.Size(723, 20)
        Me.txt_ConnectionString.TabIndex = 36
        '
        'txt_PreCalcListingTotal
        '
        Me.txt_PreCalcListingTotal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txt_PreCalcListingTotal.Location = New System.Drawing.Point(420, 77)
        Me.txt_PreCalcListingTotal.Name = "txt_PreCalcListingTotal"
        Me.txt_PreCalcListingTotal.ReadOnly = True
        Me.txt_PreCalcListingTotal.Size = New System.Drawing.Size(136, 20)
        Me.txt_PreCalcListingTotal.TabIndex = 39
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(315, 81)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(99, 12)
        Me.Label16.TabIndex = 38
        Me.Label16.Text = "File Listing Total:"
        '
        'txt_PreCalcProcessingTotal
        '
        Me.txt_PreCalcProcessingTotal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txt_PreCalcProcessingTotal.Location = New System.Drawing.Point(420, 103)
        Me.txt_PreCalcProcessingTotal.Name = "txt_PreCalcProcessingTotal"
        Me.txt_PreCalcProcessingTotal.ReadOnly = True
        Me.txt_PreCalcProcessingTotal.Size = New System.Drawing.Size(136, 20)
        Me.txt_PreCalcProcessingTotal.TabIndex = 41
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(283, 107)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(131, 12)
        Me.Label17.TabIndex = 40
        Me.Label17.Text = "File Proccessing Total:"
        '
        'txt_PreCalcIndexingTotal
        '
        Me.txt_PreCalcIndexingTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_PreCalcIndexingTotal.Location = New System.Drawing.Point(712, 76)
        Me.txt_PreCalcIndexingTotal.Name = "txt_PreCalcIndexingTotal"
        Me.txt_PreCalcIndexingTotal.ReadOnly = True
        Me.txt_PreCalcIndexingTotal.Size = New System.Drawing.Size(136, 20)
        Me.txt_PreCalcIndexingTotal.TabIndex = 43
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(601, 81)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(105, 12)
        Me.Label18.TabIndex = 42
        Me.Label18.Text = "DB Indexing Total:"
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(464, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(363, 80)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "File Scan Times:  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " List File Scan Times to view list of individual file sca" & _
            "n times." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Export File Scan Times to export a CSV-format list of same." & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'StatsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(859, 616)
        Me.Controls.Add(Me.txt_PreCalcIndexingTotal)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txt_PreCalcProcessingTotal)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txt_PreCalcListingTotal)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txt_ConnectionString)
        Me.Controls.Add(Me.lbl_PageOf)
        Me.Controls.Add(Me.txt_PageCurrent)
        Me.Controls.Add(Me.lbl_Page)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txt_Total)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txt_Limit)
        Me.Controls.Add(Me.button_NextPage)
        Me.Controls.Add(Me.button_PrevPage)
        Me.Controls.Add(Me.button_Close)
        Me.Controls.Add(Me.button_Export)
        Me.Controls.Add(Me.button_ListTimes)
        Me.Controls.Add(Me.txt_ScanTotal)
        Me.Controls.Add(Me.txt_ScanEnd)
        Me.Controls.Add(Me.txt_ScanStart)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_ScanFileName)
        Me.Controls.Add(Me.ListView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "StatsForm"
        Me.Text = "AlmeNia Scanning Stats"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents txt_ScanFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_ScanStart As System.Windows.Forms.TextBox
    Friend WithEvents txt_ScanEnd As System.Windows.Forms.TextBox
    Friend WithEvents txt_ScanTotal As System.Windows.Forms.TextBox
    Friend WithEvents button_ListTimes As System.Windows.Forms.Button
    Friend WithEvents button_Export As System.Windows.Forms.Button
    Friend WithEvents button_Close As System.Windows.Forms.Button
    Friend WithEvents button_PrevPage As System.Windows.Forms.Button
    Friend WithEvents button_NextPage As System.Windows.Forms.Button
    Friend WithEvents txt_Limit As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_Total As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_PageCurrent As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Page As System.Windows.Forms.Label
    Friend WithEvents lbl_PageOf As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_ConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents txt_PreCalcListingTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txt_PreCalcProcessingTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_PreCalcIndexingTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class

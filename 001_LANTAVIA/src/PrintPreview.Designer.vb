<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintPreview
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Preview = New System.Windows.Forms.PrintPreviewControl
        Me.tstZoom = New System.Windows.Forms.ToolStripTextBox
        Me.tsSep4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsdView = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmSinglePage = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTwoPages = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmFourPages = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSep5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSaveAsPDF = New System.Windows.Forms.ToolStripButton
        Me.tsSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsPrint = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton
        Me.tsbFirst = New System.Windows.Forms.ToolStripButton
        Me.tsbPrev = New System.Windows.Forms.ToolStripButton
        Me.tslPage = New System.Windows.Forms.ToolStripLabel
        Me.tsbNext = New System.Windows.Forms.ToolStripButton
        Me.tsbLast = New System.Windows.Forms.ToolStripButton
        Me.tsSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsdZoom = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsm200 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm150 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm100 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm75 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm50 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsm25 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCustom = New System.Windows.Forms.ToolStripMenuItem
        Me.tstCustom = New System.Windows.Forms.ToolStripTextBox
        Me.Printer = New System.Drawing.Printing.PrintDocument
        Me.tsPrint.SuspendLayout()
        Me.SuspendLayout()
        '
        'Preview
        '
        Me.Preview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Preview.Location = New System.Drawing.Point(0, 25)
        Me.Preview.Name = "Preview"
        Me.Preview.Size = New System.Drawing.Size(544, 395)
        Me.Preview.TabIndex = 4
        Me.Preview.UseAntiAlias = True
        '
        'tstZoom
        '
        Me.tstZoom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tstZoom.MaxLength = 4
        Me.tstZoom.Name = "tstZoom"
        Me.tstZoom.Size = New System.Drawing.Size(30, 25)
        Me.tstZoom.Text = "100"
        '
        'tsSep4
        '
        Me.tsSep4.Name = "tsSep4"
        Me.tsSep4.Size = New System.Drawing.Size(6, 25)
        '
        'tsdView
        '
        Me.tsdView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSinglePage, Me.tsmTwoPages, Me.tsmFourPages})
        Me.tsdView.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsdView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsdView.Name = "tsdView"
        Me.tsdView.Size = New System.Drawing.Size(49, 22)
        Me.tsdView.Text = "View"
        '
        'tsmSinglePage
        '
        Me.tsmSinglePage.Image = Images.tsmSinglePage
        Me.tsmSinglePage.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsmSinglePage.Name = "tsmSinglePage"
        Me.tsmSinglePage.Size = New System.Drawing.Size(143, 22)
        Me.tsmSinglePage.Text = "Single Page"
        '
        'tsmTwoPages
        '
        Me.tsmTwoPages.Image = Images.tsmTwoPages
        Me.tsmTwoPages.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsmTwoPages.Name = "tsmTwoPages"
        Me.tsmTwoPages.Size = New System.Drawing.Size(143, 22)
        Me.tsmTwoPages.Text = "Two Pages"
        '
        'tsmFourPages
        '
        Me.tsmFourPages.Image = Images.tsmFourPages
        Me.tsmFourPages.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsmFourPages.Name = "tsmFourPages"
        Me.tsmFourPages.Size = New System.Drawing.Size(143, 22)
        Me.tsmFourPages.Text = "Four Pages"
        '
        'tsSep5
        '
        Me.tsSep5.Name = "tsSep5"
        Me.tsSep5.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSaveAsPDF
        '
        Me.tsbSaveAsPDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSaveAsPDF.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbSaveAsPDF.Image = Images.tsbSaveAsPDF
        Me.tsbSaveAsPDF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveAsPDF.Name = "tsbSaveAsPDF"
        Me.tsbSaveAsPDF.Size = New System.Drawing.Size(23, 22)
        Me.tsbSaveAsPDF.Text = "Save as PDF"
        '
        'tsSep1
        '
        Me.tsSep1.Name = "tsSep1"
        Me.tsSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tsSep2
        '
        Me.tsSep2.Name = "tsSep2"
        Me.tsSep2.Size = New System.Drawing.Size(6, 25)
        '
        'tsPrint
        '
        Me.tsPrint.BackColor = System.Drawing.SystemColors.Control
        Me.tsPrint.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tsbPrint, Me.tsSep1, Me.tsbSaveAsPDF, Me.tsSep2, Me.tsbFirst, Me.tsbPrev, Me.tslPage, Me.tsbNext, Me.tsbLast, Me.tsSep3, Me.tsdZoom, Me.tstZoom, Me.tsSep4, Me.tsdView, Me.tsSep5})
        Me.tsPrint.Location = New System.Drawing.Point(0, 0)
        Me.tsPrint.Name = "tsPrint"
        Me.tsPrint.Size = New System.Drawing.Size(544, 25)
        Me.tsPrint.TabIndex = 3
        Me.tsPrint.Text = "Print Preview Menu"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(10, 22)
        Me.ToolStripLabel1.Text = " "
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbPrint.Image = Images.tsbPrint
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrint.Text = "Print"
        Me.tsbPrint.ToolTipText = "Print Document"
        '
        'tsbFirst
        '
        Me.tsbFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFirst.Image = Images.LeftArrowEHS
        Me.tsbFirst.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsbFirst.Name = "tsbFirst"
        Me.tsbFirst.Size = New System.Drawing.Size(23, 22)
        Me.tsbFirst.Text = "First Page"
        '
        'tsbPrev
        '
        Me.tsbPrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrev.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbPrev.Image = Images.LeftArrowHS
        Me.tsbPrev.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsbPrev.Name = "tsbPrev"
        Me.tsbPrev.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrev.Text = "Prev Page"
        '
        'tslPage
        '
        Me.tslPage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslPage.Name = "tslPage"
        Me.tslPage.Size = New System.Drawing.Size(27, 22)
        Me.tslPage.Text = "0/0"
        Me.tslPage.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.tslPage.ToolTipText = "Current Page / Total Pages"
        '
        'tsbNext
        '
        Me.tsbNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNext.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbNext.Image = Images.RightArrowHS
        Me.tsbNext.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsbNext.Name = "tsbNext"
        Me.tsbNext.Size = New System.Drawing.Size(23, 22)
        Me.tsbNext.Text = "Next Page"
        Me.tsbNext.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'tsbLast
        '
        Me.tsbLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLast.Image = Images.RightArrowEHS
        Me.tsbLast.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsbLast.Name = "tsbLast"
        Me.tsbLast.Size = New System.Drawing.Size(23, 22)
        Me.tsbLast.Text = "Last Page"
        '
        'tsSep3
        '
        Me.tsSep3.Name = "tsSep3"
        Me.tsSep3.Size = New System.Drawing.Size(6, 25)
        '
        'tsdZoom
        '
        Me.tsdZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsdZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm200, Me.tsm150, Me.tsm100, Me.tsm75, Me.tsm50, Me.tsm25, Me.tsmCustom})
        Me.tsdZoom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsdZoom.Image = Images.tsdZoom
        Me.tsdZoom.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsdZoom.Name = "tsdZoom"
        Me.tsdZoom.Size = New System.Drawing.Size(29, 22)
        Me.tsdZoom.Text = "Zoom"
        '
        'tsm200
        '
        Me.tsm200.Name = "tsm200"
        Me.tsm200.Size = New System.Drawing.Size(119, 22)
        Me.tsm200.Text = "200%"
        Me.tsm200.ToolTipText = "200"
        '
        'tsm150
        '
        Me.tsm150.Name = "tsm150"
        Me.tsm150.Size = New System.Drawing.Size(119, 22)
        Me.tsm150.Text = "150%"
        Me.tsm150.ToolTipText = "150"
        '
        'tsm100
        '
        Me.tsm100.Checked = True
        Me.tsm100.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsm100.Name = "tsm100"
        Me.tsm100.Size = New System.Drawing.Size(119, 22)
        Me.tsm100.Text = "100%"
        Me.tsm100.ToolTipText = "100"
        '
        'tsm75
        '
        Me.tsm75.Name = "tsm75"
        Me.tsm75.Size = New System.Drawing.Size(119, 22)
        Me.tsm75.Text = "75%"
        Me.tsm75.ToolTipText = "75"
        '
        'tsm50
        '
        Me.tsm50.Name = "tsm50"
        Me.tsm50.Size = New System.Drawing.Size(119, 22)
        Me.tsm50.Text = "50%"
        Me.tsm50.ToolTipText = "50"
        '
        'tsm25
        '
        Me.tsm25.Name = "tsm25"
        Me.tsm25.Size = New System.Drawing.Size(119, 22)
        Me.tsm25.Text = "25%"
        Me.tsm25.ToolTipText = "25"
        '
        'tsmCustom
        '
        Me.tsmCustom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstCustom})
        Me.tsmCustom.Name = "tsmCustom"
        Me.tsmCustom.Size = New System.Drawing.Size(119, 22)
        Me.tsmCustom.Text = "Custom"
        '
        'tstCustom
        '
        Me.tstCustom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tstCustom.Name = "tstCustom"
        Me.tstCustom.Size = New System.Drawing.Size(90, 23)
        '
        'PrintPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Preview)
        Me.Controls.Add(Me.tsPrint)
        Me.Name = "PrintPreview"
        Me.Size = New System.Drawing.Size(544, 420)
        Me.tsPrint.ResumeLayout(False)
        Me.tsPrint.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tstCustom As System.Windows.Forms.ToolStripTextBox
    Public WithEvents Preview As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents tsmCustom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstZoom As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsm75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsm50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsdView As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmSinglePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTwoPages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFourPages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsm100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSaveAsPDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsm150 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsPrint As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrev As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslPage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsdZoom As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsm200 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Printer As System.Drawing.Printing.PrintDocument

End Class

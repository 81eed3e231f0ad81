<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmQRBarcode
    Inherits DevExpress.XtraEditors.XtraForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQRBarcode))
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btnExit = New DevExpress.XtraEditors.SimpleButton()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.StackPanel4 = New DevExpress.Utils.Layout.StackPanel()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.chkQRBarcode = New DevExpress.XtraEditors.CheckEdit()
        Me.StackPanel1 = New DevExpress.Utils.Layout.StackPanel()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtText = New DevExpress.XtraEditors.TextEdit()
        Me.StackPanel5 = New DevExpress.Utils.Layout.StackPanel()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.btnChartKey = New DevExpress.XtraEditors.SimpleButton()
        Me.btnBscodeKey = New DevExpress.XtraEditors.SimpleButton()
        Me.StackPanel2 = New DevExpress.Utils.Layout.StackPanel()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.seSize = New DevExpress.XtraEditors.SpinEdit()
        Me.StackPanel3 = New DevExpress.Utils.Layout.StackPanel()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.sePaddingLeft = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.sePaddingTop = New DevExpress.XtraEditors.SpinEdit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.StackPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StackPanel4.SuspendLayout()
        CType(Me.chkQRBarcode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StackPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StackPanel1.SuspendLayout()
        CType(Me.txtText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StackPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StackPanel5.SuspendLayout()
        CType(Me.StackPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StackPanel2.SuspendLayout()
        CType(Me.seSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StackPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StackPanel3.SuspendLayout()
        CType(Me.sePaddingLeft.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sePaddingTop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl1.Controls.Add(Me.btnExit)
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel1)
        Me.PanelControl1.Location = New System.Drawing.Point(1, 1)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(338, 253)
        Me.PanelControl1.TabIndex = 0
        '
        'btnExit
        '
        Me.btnExit.ImageOptions.SvgImage = CType(resources.GetObject("btnExit.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnExit.Location = New System.Drawing.Point(294, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light
        Me.btnExit.Size = New System.Drawing.Size(39, 35)
        Me.btnExit.TabIndex = 2
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.StackPanel4)
        Me.FlowLayoutPanel1.Controls.Add(Me.StackPanel1)
        Me.FlowLayoutPanel1.Controls.Add(Me.StackPanel5)
        Me.FlowLayoutPanel1.Controls.Add(Me.StackPanel2)
        Me.FlowLayoutPanel1.Controls.Add(Me.StackPanel3)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(5, 41)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(328, 209)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'StackPanel4
        '
        Me.StackPanel4.Controls.Add(Me.LabelControl6)
        Me.StackPanel4.Controls.Add(Me.chkQRBarcode)
        Me.StackPanel4.Location = New System.Drawing.Point(3, 3)
        Me.StackPanel4.Name = "StackPanel4"
        Me.StackPanel4.Size = New System.Drawing.Size(320, 33)
        Me.StackPanel4.TabIndex = 3
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl6.Appearance.Options.UseFont = True
        Me.LabelControl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl6.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.LabelControl6.ImageOptions.SvgImage = CType(resources.GetObject("LabelControl6.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LabelControl6.ImageOptions.SvgImageSize = New System.Drawing.Size(8, 8)
        Me.LabelControl6.Location = New System.Drawing.Point(3, 6)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(62, 20)
        Me.LabelControl6.TabIndex = 0
        Me.LabelControl6.Text = "CellType"
        '
        'chkQRBarcode
        '
        Me.chkQRBarcode.Location = New System.Drawing.Point(71, 5)
        Me.chkQRBarcode.Name = "chkQRBarcode"
        Me.chkQRBarcode.Properties.Caption = "QRBarcode"
        Me.chkQRBarcode.Size = New System.Drawing.Size(101, 22)
        Me.chkQRBarcode.TabIndex = 1
        '
        'StackPanel1
        '
        Me.StackPanel1.Controls.Add(Me.LabelControl1)
        Me.StackPanel1.Controls.Add(Me.txtText)
        Me.StackPanel1.Location = New System.Drawing.Point(3, 42)
        Me.StackPanel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.StackPanel1.Name = "StackPanel1"
        Me.StackPanel1.Size = New System.Drawing.Size(320, 33)
        Me.StackPanel1.TabIndex = 0
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.LabelControl1.ImageOptions.SvgImage = CType(resources.GetObject("LabelControl1.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LabelControl1.ImageOptions.SvgImageSize = New System.Drawing.Size(8, 8)
        Me.LabelControl1.Location = New System.Drawing.Point(3, 6)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(62, 20)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Text"
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(71, 3)
        Me.txtText.Name = "txtText"
        Me.txtText.Properties.Appearance.Font = New System.Drawing.Font("돋움", 9.0!)
        Me.txtText.Properties.Appearance.Options.UseFont = True
        Me.txtText.Size = New System.Drawing.Size(246, 26)
        Me.txtText.TabIndex = 1
        '
        'StackPanel5
        '
        Me.StackPanel5.AutoScroll = True
        Me.StackPanel5.Controls.Add(Me.LabelControl7)
        Me.StackPanel5.Controls.Add(Me.btnChartKey)
        Me.StackPanel5.Controls.Add(Me.btnBscodeKey)
        Me.StackPanel5.Location = New System.Drawing.Point(3, 75)
        Me.StackPanel5.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.StackPanel5.Name = "StackPanel5"
        Me.StackPanel5.Size = New System.Drawing.Size(320, 48)
        Me.StackPanel5.TabIndex = 4
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl7.Appearance.Options.UseFont = True
        Me.LabelControl7.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl7.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.LabelControl7.ImageOptions.SvgImage = CType(resources.GetObject("LabelControl7.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LabelControl7.ImageOptions.SvgImageSize = New System.Drawing.Size(8, 8)
        Me.LabelControl7.Location = New System.Drawing.Point(3, 14)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(62, 20)
        Me.LabelControl7.TabIndex = 0
        Me.LabelControl7.Text = "TextKey"
        '
        'btnChartKey
        '
        Me.btnChartKey.Appearance.Font = New System.Drawing.Font("돋움", 9.0!)
        Me.btnChartKey.Appearance.Options.UseFont = True
        Me.btnChartKey.Location = New System.Drawing.Point(71, 12)
        Me.btnChartKey.Name = "btnChartKey"
        Me.btnChartKey.Size = New System.Drawing.Size(66, 23)
        Me.btnChartKey.TabIndex = 1
        Me.btnChartKey.Text = "차트번호"
        '
        'btnBscodeKey
        '
        Me.btnBscodeKey.Appearance.Font = New System.Drawing.Font("돋움", 9.0!)
        Me.btnBscodeKey.Appearance.Options.UseFont = True
        Me.btnBscodeKey.Location = New System.Drawing.Point(143, 12)
        Me.btnBscodeKey.Name = "btnBscodeKey"
        Me.btnBscodeKey.Size = New System.Drawing.Size(66, 23)
        Me.btnBscodeKey.TabIndex = 2
        Me.btnBscodeKey.Text = "병실코드"
        '
        'StackPanel2
        '
        Me.StackPanel2.Controls.Add(Me.LabelControl2)
        Me.StackPanel2.Controls.Add(Me.seSize)
        Me.StackPanel2.Location = New System.Drawing.Point(3, 129)
        Me.StackPanel2.Name = "StackPanel2"
        Me.StackPanel2.Size = New System.Drawing.Size(320, 33)
        Me.StackPanel2.TabIndex = 1
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl2.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.LabelControl2.ImageOptions.SvgImage = CType(resources.GetObject("LabelControl2.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LabelControl2.ImageOptions.SvgImageSize = New System.Drawing.Size(8, 8)
        Me.LabelControl2.Location = New System.Drawing.Point(3, 6)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(62, 20)
        Me.LabelControl2.TabIndex = 0
        Me.LabelControl2.Text = "Size"
        '
        'seSize
        '
        Me.seSize.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.seSize.Location = New System.Drawing.Point(71, 2)
        Me.seSize.Name = "seSize"
        Me.seSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.seSize.Properties.IsFloatValue = False
        Me.seSize.Properties.MaskSettings.Set("mask", "N00")
        Me.seSize.Size = New System.Drawing.Size(66, 28)
        Me.seSize.TabIndex = 1
        '
        'StackPanel3
        '
        Me.StackPanel3.Controls.Add(Me.LabelControl3)
        Me.StackPanel3.Controls.Add(Me.LabelControl4)
        Me.StackPanel3.Controls.Add(Me.sePaddingLeft)
        Me.StackPanel3.Controls.Add(Me.LabelControl5)
        Me.StackPanel3.Controls.Add(Me.sePaddingTop)
        Me.StackPanel3.Location = New System.Drawing.Point(3, 168)
        Me.StackPanel3.Name = "StackPanel3"
        Me.StackPanel3.Size = New System.Drawing.Size(320, 33)
        Me.StackPanel3.TabIndex = 2
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Appearance.Options.UseFont = True
        Me.LabelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl3.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.LabelControl3.ImageOptions.SvgImage = CType(resources.GetObject("LabelControl3.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LabelControl3.ImageOptions.SvgImageSize = New System.Drawing.Size(8, 8)
        Me.LabelControl3.Location = New System.Drawing.Point(3, 6)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(62, 20)
        Me.LabelControl3.TabIndex = 0
        Me.LabelControl3.Text = "Padding"
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl4.Appearance.Options.UseFont = True
        Me.LabelControl4.Appearance.Options.UseTextOptions = True
        Me.LabelControl4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl4.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.LabelControl4.ImageOptions.SvgImageSize = New System.Drawing.Size(8, 8)
        Me.LabelControl4.Location = New System.Drawing.Point(71, 6)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(39, 20)
        Me.LabelControl4.TabIndex = 2
        Me.LabelControl4.Text = "Left"
        '
        'sePaddingLeft
        '
        Me.sePaddingLeft.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.sePaddingLeft.Location = New System.Drawing.Point(116, 2)
        Me.sePaddingLeft.Name = "sePaddingLeft"
        Me.sePaddingLeft.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sePaddingLeft.Properties.IsFloatValue = False
        Me.sePaddingLeft.Properties.MaskSettings.Set("mask", "N00")
        Me.sePaddingLeft.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.sePaddingLeft.Size = New System.Drawing.Size(66, 28)
        Me.sePaddingLeft.TabIndex = 1
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl5.Appearance.Options.UseFont = True
        Me.LabelControl5.Appearance.Options.UseTextOptions = True
        Me.LabelControl5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl5.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl5.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.LabelControl5.ImageOptions.SvgImageSize = New System.Drawing.Size(8, 8)
        Me.LabelControl5.Location = New System.Drawing.Point(188, 6)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(39, 20)
        Me.LabelControl5.TabIndex = 3
        Me.LabelControl5.Text = "Top"
        '
        'sePaddingTop
        '
        Me.sePaddingTop.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.sePaddingTop.Location = New System.Drawing.Point(233, 2)
        Me.sePaddingTop.Name = "sePaddingTop"
        Me.sePaddingTop.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sePaddingTop.Properties.IsFloatValue = False
        Me.sePaddingTop.Properties.MaskSettings.Set("mask", "N00")
        Me.sePaddingTop.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.sePaddingTop.Size = New System.Drawing.Size(66, 28)
        Me.sePaddingTop.TabIndex = 4
        '
        'frmQRBarcode
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(341, 257)
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.IconOptions.Image = My.Resources.Resources._48x48
        Me.LookAndFeel.SkinName = "WXI"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmQRBarcode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "QR바코드 설정"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(254, Byte), Integer))
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.StackPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StackPanel4.ResumeLayout(False)
        CType(Me.chkQRBarcode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StackPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StackPanel1.ResumeLayout(False)
        CType(Me.txtText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StackPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StackPanel5.ResumeLayout(False)
        CType(Me.StackPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StackPanel2.ResumeLayout(False)
        CType(Me.seSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StackPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StackPanel3.ResumeLayout(False)
        CType(Me.sePaddingLeft.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sePaddingTop.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents StackPanel1 As DevExpress.Utils.Layout.StackPanel
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtText As DevExpress.XtraEditors.TextEdit
    Friend WithEvents StackPanel2 As DevExpress.Utils.Layout.StackPanel
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents seSize As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents StackPanel3 As DevExpress.Utils.Layout.StackPanel
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sePaddingLeft As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sePaddingTop As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents StackPanel4 As DevExpress.Utils.Layout.StackPanel
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkQRBarcode As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnExit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents StackPanel5 As DevExpress.Utils.Layout.StackPanel
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnChartKey As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBscodeKey As DevExpress.XtraEditors.SimpleButton
End Class

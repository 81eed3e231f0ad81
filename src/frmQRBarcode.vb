' A WinForms dialog that edits barcode settings (text, size, left and top padding, QR toggle) and
' exposes them through the IQRBarcode interface. Each editor change is forwarded to the controller
' given in SetController. Forwarding starts only after the Load event sets _isLoaded, so values
' set during construction or before the form is shown raise no controller calls. The constructor
' pairs the form with its container and label children in MouseDragEvent_Form objects.
' SetController must run before Load, because the handlers then dereference _cont.
Imports pelnodexModCommon

Public Class frmQRBarcode
    Implements IQRBarcode

    Private _cont As QRBarcodeController
    ''' <summary>
    ''' Stays False until Load, so every change handler returns early while the controls are being
    ''' filled.
    ''' </summary>
    Private _isLoaded As Boolean

    Private Sub chkQRBarcode_CheckedChanged(sender As Object, e As EventArgs) Handles chkQRBarcode.CheckedChanged
        If _isLoaded = False Then Return

        _cont.QRBarcodeCheckedChanged()
    End Sub

    Private Sub txtText_EditValueChanged(sender As Object, e As EventArgs) Handles txtText.EditValueChanged
        If _isLoaded = False Then Return

        _cont.BarcodeTextChanged()
    End Sub

    Private Sub seSize_EditValueChanged(sender As Object, e As EventArgs) Handles seSize.EditValueChanged
        If _isLoaded = False Then Return

        _cont.BarcodeSizeChanged()
    End Sub

    Private Sub sePaddingLeft_EditValueChanged(sender As Object, e As EventArgs) Handles sePaddingLeft.EditValueChanged
        If _isLoaded = False Then Return

        ' Both padding editors share one argument-less controller call, so the call itself does
        ' not say which edge changed.
        _cont.PaddingChanged()
    End Sub

    Private Sub sePaddingTop_EditValueChanged(sender As Object, e As EventArgs) Handles sePaddingTop.EditValueChanged
        If _isLoaded = False Then Return

        _cont.PaddingChanged()
    End Sub

    ''' <summary>
    ''' Recursive, with exact type matches, so subclasses of the listed types are skipped. A
    ''' matching container with children adds its whole subtree, including itself through the nested
    ''' call's first Add. An empty one is added directly. Other controls, such as editors and
    ''' buttons, and their children are left out.
    ''' </summary>
    Private Function GetDraggableControls(control As Control) As List(Of Control)
        Dim list As List(Of Control) = New List(Of Control)
        list.Add(control)

        For Each c As Control In control.Controls
            Dim type As Type = c.GetType
            If type Is GetType(FlowLayoutPanel) OrElse type Is GetType(DevExpress.XtraEditors.PanelControl) OrElse type Is GetType(DevExpress.Utils.Layout.StackPanel) OrElse type Is GetType(DevExpress.XtraEditors.LabelControl) Then

                If c.Controls.Count > 0 Then
                    list.AddRange(GetDraggableControls(c))
                Else
                    list.Add(c)
                End If
            End If

        Next

        Return list
    End Function

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Close()
    End Sub

    Private Sub btnChartKey_Click(sender As Object, e As EventArgs) Handles btnChartKey.Click, btnBscodeKey.Click
        ' Wraps the clicked button's caption in braces, so a caption Name becomes {Name}. sender
        ' is typed Object, so .Text is resolved late-bound.
        _cont.TextKeyClicked("{" + sender.Text + "}")
    End Sub
    Public Sub New()

        InitializeComponent()

        ' The created object is not stored anywhere beyond the lambda.
        GetDraggableControls(Me).ForEach(Sub(x)
                                             Dim be As MouseDragEvent_Form = New MouseDragEvent_Form(Me, x)
                                         End Sub)

    End Sub

    Private Sub frmQRBarcode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        _isLoaded = True
    End Sub

    Public Property BarcodeText() As String Implements IQRBarcode.BarcodeText
        Get
            ' Trimmed on read, so leading and trailing spaces never reach callers, though the
            ' setter stores the value unchanged.
            Return txtText.Text.Trim()
        End Get
        Set(ByVal value As String)
            txtText.Text = value
        End Set
    End Property

    Public Property PaddingLeft() As Integer Implements IQRBarcode.PaddingLeft
        Get
            ' A negative editor value is reported as 0, and the setter clamps the same way: -5 is
            ' stored as 0.
            If sePaddingLeft.Value < 0 Then
                Return 0
            Else
                Return sePaddingLeft.Value
            End If
        End Get
        Set(ByVal value As Integer)
            sePaddingLeft.Value = If(value < 0, 0, value)
        End Set
    End Property

    Public Property PaddingTop() As Integer Implements IQRBarcode.PaddingTop
        Get
            If sePaddingTop.Value < 0 Then
                Return 0
            Else
                Return sePaddingTop.Value
            End If
        End Get
        Set(ByVal value As Integer)
            sePaddingTop.Value = If(value < 0, 0, value)
        End Set
    End Property

    Public Property IsQRBarcode() As Boolean Implements IQRBarcode.IsQRBarcode
        Get
            Return chkQRBarcode.Checked
        End Get
        Set(ByVal value As Boolean)
            chkQRBarcode.Checked = value
        End Set
    End Property

    Public Property BarcodeSize() As Integer Implements IQRBarcode.BarcodeSize
        Get
            ' Unlike padding, the size is not clamped here.
            Return seSize.Value
        End Get
        Set(ByVal value As Integer)
            seSize.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Private implementation that maps the interface Location onto the form's own screen position.
    ''' </summary>
    Private Property IQRBarcode_Location As Point Implements IQRBarcode.Location
        Get
            Return MyBase.Location
        End Get
        Set(value As Point)
            MyBase.Location = value
        End Set
    End Property

    Public Sub SetController(controller As QRBarcodeController) Implements IQRBarcode.SetController
        _cont = controller
    End Sub
End Class

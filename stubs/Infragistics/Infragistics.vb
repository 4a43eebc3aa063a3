' Stand-in for the commercial Infragistics Windows Forms controls, which cannot be had here.
' Only the types and members that the penetrometer's configuration window uses are present,
' each built on the plain Windows Forms control that does the same work.

Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum ToolTipImage
        [Default]
    End Enum

    Public Enum AutoCompleteMode
        [Default]
        None
    End Enum

    Public Enum DropDownStyle
        [Default]
        DropDown
        DropDownList
    End Enum

    ''' <summary>
    ''' Colours and alignment that the control the appearance is assigned to takes on.
    ''' </summary>
    Public Class Appearance
        Private _owner As Control
        Private _backColor As Color = Color.Empty

        Public Property BorderColor As Color
        Public Property BorderColor2 As Color
        Public Property BorderColor3DBase As Color
        Public Property AlphaLevel As Short
        Public Property TextHAlignAsString As String

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                Apply()
            End Set
        End Property

        Friend Sub Attach(owner As Control)
            _owner = owner
            Apply()
        End Sub

        ''' <summary>
        ''' Only BackColor and, on a label, the "Right" text alignment reach the control. The border
        ''' colours, AlphaLevel and every other alignment are stored but never drawn, unlike
        ''' Infragistics, which paints them.
        ''' </summary>
        Private Sub Apply()
            If _owner Is Nothing Then Return
            If Not _backColor.IsEmpty Then _owner.BackColor = _backColor
            If TypeOf _owner Is Label AndAlso TextHAlignAsString = "Right" Then
                CType(_owner, Label).TextAlign = ContentAlignment.TopRight
            End If
        End Sub
    End Class

    Public Class ValueListItem
        Public Property DataValue As Object
        Public Property CheckState As CheckState

        Public Overrides Function ToString() As String
            Return CStr(DataValue)
        End Function
    End Class

    ''' <summary>
    ''' The items of an UltraComboEditor, kept in the underlying combo box's list.
    ''' </summary>
    Public Class ValueListItemsCollection
        Private ReadOnly _items As ComboBox.ObjectCollection

        Friend Sub New(items As ComboBox.ObjectCollection)
            _items = items
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As ValueListItem
            Get
                Return CType(_items(index), ValueListItem)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Sub Add(item As ValueListItem)
            _items.Add(item)
        End Sub

        Public Sub AddRange(items() As ValueListItem)
            _items.AddRange(items)
        End Sub

        Public Sub Clear()
            _items.Clear()
        End Sub

        Public Sub RemoveAt(index As Integer)
            _items.RemoveAt(index)
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.Misc

    Public Class UltraLabel
        Inherits Label

        Private _appearance As Appearance

        Public Sub New()
            Appearance = New Appearance
        End Sub

        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = value
                value.Attach(Me)
            End Set
        End Property
    End Class

    Public Class UltraButton
        Inherits Button

        Private _appearance As Appearance

        Public Sub New()
            Appearance = New Appearance
        End Sub

        Public Property UseOsThemes As DefaultableBoolean

        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = value
                value.Attach(Me)
            End Set
        End Property
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinEditors

    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize

        Public Property AlwaysInEditMode As Boolean

        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing, "", value.ToString)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraCheckEditor
        Inherits CheckBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize

        Private ReadOnly _items As ValueListItemsCollection
        Private _value As String = ""

        Public Event ValueChanged As EventHandler

        Public Sub New()
            _items = New ValueListItemsCollection(MyBase.Items)
        End Sub

        Public Shadows ReadOnly Property Items As ValueListItemsCollection
            Get
                Return _items
            End Get
        End Property

        Public Shadows Property DropDownStyle As DropDownStyle
            Get
                Return If(MyBase.DropDownStyle = ComboBoxStyle.DropDownList, DropDownStyle.DropDownList, DropDownStyle.DropDown)
            End Get
            Set(value As DropDownStyle)
                MyBase.DropDownStyle = If(value = DropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        ''' <summary>
        ''' Setting it puts the text in the editor, which selects the item of that text.
        ''' </summary>
        Public Shadows Property SelectedText As String
            Get
                Return MyBase.SelectedText
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            OnValueChanged(e)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            OnValueChanged(e)
        End Sub

        Private Sub OnValueChanged(e As EventArgs)
            If Text = _value Then Return
            _value = Text
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinGrid

    Public Enum UltraComboStyle
        DropDown
        DropDownList
    End Enum

    Public Class UltraGridRow
        Public ReadOnly Property Index As Integer

        Friend Sub New(index As Integer)
            Me.Index = index
        End Sub
    End Class

    ''' <summary>
    ''' A drop-down list of the first column of the rows of its DataTable; a row's value is
    ''' that column's value.
    ''' </summary>
    Public MustInherit Class UltraDropDownBase
        Inherits ComboBox
        Implements ISupportInitialize

        Private _dataSource As Object

        Public Event ValueChanged As EventHandler
        Public Event BeforeDropDown As CancelEventHandler

        ''' <summary>
        ''' AutoEdit and AutoCompleteMode are kept but have no effect here, so typing never
        ''' completes to a list item as it can in the Infragistics combo.
        ''' </summary>
        Public Property AutoEdit As Boolean
        Public Shadows Property AutoCompleteMode As Infragistics.Win.AutoCompleteMode

        Public Shadows Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                Items.Clear()
                ' Only the first column of each row is listed, and a source that is not a
                ' DataTable makes the cast throw. The Infragistics UltraCombo takes other bindable
                ' sources and shows their columns in a grid.
                For Each row As DataRow In CType(value, DataTable).Rows
                    Items.Add(row(0))
                Next
            End Set
        End Property

        Public Shadows Property DropDownStyle As UltraComboStyle
            Get
                Return If(MyBase.DropDownStyle = ComboBoxStyle.DropDownList, UltraComboStyle.DropDownList, UltraComboStyle.DropDown)
            End Get
            Set(value As UltraComboStyle)
                MyBase.DropDownStyle = If(value = UltraComboStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        Public ReadOnly Property Rows As UltraGridRow()
            Get
                Return Enumerable.Range(0, Items.Count).Select(Function(i) New UltraGridRow(i)).ToArray()
            End Get
        End Property

        Public Property SelectedRow As UltraGridRow
            Get
                Return If(SelectedIndex < 0, Nothing, New UltraGridRow(SelectedIndex))
            End Get
            Set(value As UltraGridRow)
                SelectedIndex = If(value Is Nothing, -1, value.Index)
            End Set
        End Property

        Public Property Value As Object
            Get
                Return SelectedItem
            End Get
            Set(value As Object)
                SelectedIndex = Items.IndexOf(value)
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Protected Overrides Sub OnDropDown(e As EventArgs)
            ' The handler's Cancel is never read, so the list drops down even when a handler
            ' cancels it. In Infragistics, setting Cancel stops the drop-down.
            RaiseEvent BeforeDropDown(Me, New CancelEventArgs)
            MyBase.OnDropDown(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraCombo
        Inherits UltraDropDownBase
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinToolTip

    Public Class UltraToolTipInfo
        Public ReadOnly Property ToolTipText As String

        ''' <summary>
        ''' Only the text is kept, and the image, title and enabled arguments are dropped. Tips
        ''' therefore show no title, and a False enabled value does not switch the tip off as it
        ''' does in Infragistics.
        ''' </summary>
        Public Sub New(toolTipText As String, toolTipImage As ToolTipImage, toolTipTitle As String, enabled As DefaultableBoolean)
            Me.ToolTipText = toolTipText
        End Sub
    End Class

    ''' <summary>
    ''' Hands each tip to a Windows Forms ToolTip.
    ''' </summary>
    Public Class UltraToolTipManager
        Inherits Component

        Private ReadOnly _toolTip As ToolTip

        Public Sub New(container As IContainer)
            _toolTip = New ToolTip(container)
            container.Add(Me)
        End Sub

        Public Property ContainingControl As ContainerControl

        Public Sub SetUltraToolTip(control As Control, info As UltraToolTipInfo)
            _toolTip.SetToolTip(control, info.ToolTipText)
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.FormattedLinkLabel

    Public Enum TreatValueAs
        FormattedText
        URL
    End Enum

    Public Class UltraFormattedLinkLabel
        Inherits LinkLabel

        ''' <summary>
        ''' TreatValueAs is ignored and Value becomes the plain link text, so formatted-text markup
        ''' shows as typed instead of being rendered as Infragistics does.
        ''' </summary>
        Public Property TreatValueAs As TreatValueAs

        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = CStr(value)
            End Set
        End Property
    End Class

End Namespace

Namespace Infragistics.UltraChart.Shared.Styles

    Public Enum ChartType
        LineChart
    End Enum

    Public Enum AxisItemLabelFormat
        Custom
        DataValue
    End Enum

    Public Enum TooltipStyle
        [Default]
        Custom
    End Enum

    Public Enum PaintElementType
        None
    End Enum

    Public Enum AxisLabelLayoutBehaviors
        None
        UseCollection
    End Enum

    Public Enum TextOrientation
        Horizontal
        VerticalLeftFacing
    End Enum

    Public Enum LineDrawStyle
        Solid
    End Enum

    Public Enum ColorModels
        CustomLinear
    End Enum

End Namespace

Namespace Infragistics.UltraChart.Resources.Appearance

    Public Class PaintElement
        Public Property ElementType As PaintElementType
        Public Property Fill As Color
    End Class

    Public Class GridLinesAppearance
        Public Property AlphaLevel As Byte
        Public Property Color As Color
        Public Property DrawStyle As LineDrawStyle
        Public Property Visible As Boolean
    End Class

    Public Class LabelLayoutAppearance
        Public Property Behavior As AxisLabelLayoutBehaviors
    End Class

    Public Class SeriesLabelsAppearance
        Public Property FormatString As String
        Public Property HorizontalAlign As StringAlignment
        Public Property Orientation As TextOrientation
        Public Property VerticalAlign As StringAlignment
    End Class

    Public Class AxisLabelsAppearance
        Public ReadOnly Property Layout As New LabelLayoutAppearance
        Public ReadOnly Property SeriesLabels As New SeriesLabelsAppearance
        Public Property HorizontalAlign As StringAlignment
        Public Property VerticalAlign As StringAlignment
        Public Property ItemFormat As AxisItemLabelFormat
        Public Property ItemFormatString As String
        Public Property Orientation As TextOrientation
        Public Property Visible As Boolean = True
    End Class

    Public Class AxisItem
        Public ReadOnly Property Labels As New AxisLabelsAppearance
        Public ReadOnly Property MajorGridLines As New GridLinesAppearance
        Public ReadOnly Property MinorGridLines As New GridLinesAppearance
        Public Property Visible As Boolean
    End Class

    Public Class AxisAppearance
        Public Property BackColor As Color = Color.White
        Public Property PE As PaintElement
        Public ReadOnly Property X As New AxisItem
        Public ReadOnly Property X2 As New AxisItem
        Public ReadOnly Property Y As New AxisItem
        Public ReadOnly Property Y2 As New AxisItem
        Public ReadOnly Property Z As New AxisItem
        Public ReadOnly Property Z2 As New AxisItem
    End Class

    Public Class ColorAppearance
        Public Property AlphaLevel As Byte
        Public Property ModelStyle As ColorModels
    End Class

    Public Class ChartDataAppearance
        Public Property SwapRowsAndColumns As Boolean
    End Class

    Public Class ToolTipsAppearance
        Public Property Format As TooltipStyle
        Public Property FormatString As String
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinChart

    ''' <summary>
    ''' Draws the values bound by DataBind as a plain line across the control.
    ''' </summary>
    Public Class UltraChart
        Inherits Control
        Implements ISupportInitialize

        Private _values As Double() = {}

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public ReadOnly Property Axis As New AxisAppearance
        Public ReadOnly Property ColorModel As New ColorAppearance
        Public ReadOnly Property Data As New ChartDataAppearance
        Public ReadOnly Property Tooltips As New ToolTipsAppearance
        Public Property ChartType As ChartType
        Public Property DataSource As Object
        Public Property EmptyChartText As String

        Public Sub DataBind()
            _values = CType(DataSource, IEnumerable).Cast(Of Object)().Select(Function(v) CDbl(v)).ToArray()
            Invalidate()
        End Sub

        ''' <summary>
        ''' Only the data line is drawn, over Axis.BackColor. The axes, labels, grid lines,
        ''' tooltips, colour model and EmptyChartText are all ignored, unlike the Infragistics
        ''' chart, and fewer than two values leave the control blank.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(Axis.BackColor)
            If _values.Length < 2 Then Return
            Dim max As Double = _values.Max(), min As Double = _values.Min()
            Dim range As Double = If(max > min, max - min, 1)
            Dim points As PointF() = _values.Select(Function(v, i) New PointF(CSng(i * (Width - 1) / (_values.Length - 1)), CSng((Height - 1) * (max - v) / range))).ToArray()
            e.Graphics.DrawLines(Pens.Blue, points)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

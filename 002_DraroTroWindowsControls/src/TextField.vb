' Hosts a text box inside a bordered user control that filters keystrokes by field type, applies
' case and length rules on every text change, and checks the text on Validating before formatting
' it for display. The text switches between two forms. Enter writes an editing form: the short
' date pattern, or the raw number, with percentages shown as typed. FormatTextField writes the
' display form when the text changes while unfocused, or when validation passes. The last result
' is kept in _validationResult. Paint reads it to draw a focus border, a normal border or error
' marks, and Enter reads it to leave failed text untouched. Value, Number and Date parse the
' current text on every read, and inside a ComboBox or DateTimePicker parent the label text and
' placement follow that parent.
Imports System.Runtime.InteropServices

''' <summary>
''' Bordered wrapper around a DraroTroTextBox. It paints its own border and error marks, filters
''' keys by FieldType, reformats text after validation, and exposes typed values through Value,
''' Number and Date.
''' </summary>
<Global.System.Drawing.ToolboxBitmap(GetType(TextField), "TextField.bmp")> <Global.System.ComponentModel.DefaultEvent("TextChanged")> <System.Runtime.InteropServices.ComVisible(True)> Public Class TextField
    Implements Library.IControl
#Region "Declarations"
    ''' <summary>
    ''' Says which host, if any, is this field's direct Parent; GetCompoundControlType picks it, and
    ''' it decides where LabelText is read from and where the label is added and placed.
    ''' </summary>
    Private Enum CompoundControlType
        None = 0
        ComboBox = 1
        DateTimePicker = 2
    End Enum
    ''' <summary>
    ''' None and Default are the names older designers give Normal.
    ''' </summary>
    <ComVisible(True)> Public Enum eCase
        <ComVisible(True)> Normal = 0
        <ComVisible(True)> Lower = 1
        <ComVisible(True)> Upper = 2
        <ComVisible(True)> Proper = 3
        <ComVisible(True)> None = Normal
        <ComVisible(True)> [Default] = Normal
    End Enum
    ''' <summary>
    ''' Normal, None and General are the names older designers give Text, Numeric and
    ''' wholenumber those of Number.
    ''' </summary>
    <ComVisible(True)> Public Enum eFieldType
        <ComVisible(True)> Text = 0
        <ComVisible(True)> Number = 1
        <ComVisible(True)> Email = 2
        <ComVisible(True)> [Date] = 3
        <ComVisible(True)> Currency = 4
        <ComVisible(True)> Percentage = 5
        <ComVisible(True)> Normal = Text
        <ComVisible(True)> None = Text
        <ComVisible(True)> General = Text
        <ComVisible(True)> Numeric = Number
        <ComVisible(True)> wholenumber = Number
    End Enum
    Public Event TextChanged As EventHandler
    Public Event Validated As EventHandler(Of ValidationResultEventArgs)
    ''' <summary>
    ''' Raised only from TextBox_Validating, after the consumer Validating event ran and set no
    ''' IsError, so plain typing never raises it.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    ''' <summary>
    ''' Shadows the base event so consumers get Library.ValidatingEventArgs; it is raised only when
    ''' the built-in checks did not cancel, and a handler that sets IsError turns the stored result
    ''' into a failure with its ErrorText.
    ''' </summary>
    Public Shadows Event Validating As EventHandler(Of Library.ValidatingEventArgs) Implements Library.IControl.Validating
    Public Shadows Event LostFocus As EventHandler
    Public Shadows Event GotFocus As EventHandler
    ''' <summary>
    ''' Holds the control's BackColor, saved when the inner box is disabled and restored when it is
    ''' enabled; it starts as white, so enabling before any disable restores white.
    ''' </summary>
    Private tempBackColor As Color = Color.White
    ' Set while Enter writes the editing form. Mono raises Enter before the box has focus, so
    ' TextChanged would otherwise format the text straight back.
    Private isEntering As Boolean
    ''' <summary>
    ''' Set from TopLevelControl on Load; while it is Nothing no label is created.
    ''' </summary>
    Private WithEvents ParentForm As Form
    ''' <summary>
    ''' Checked only in KeyPress, so it blocks typing but not text set from code through Text,
    ''' Value, Number or Date.
    ''' </summary>
    <ComVisible(True)> Public Property Locked As Boolean Implements Library.IControl.Locked
    ''' <summary>
    ''' Read only by ValidateTextBox, which turns numeric text ending in "%" into that share of this
    ''' amount; 0 turns the conversion off.
    ''' </summary>
    <ComVisible(True)> Public Property TotalAmount As Double
    Private Property Label As Label
    ''' <summary>
    ''' Inside a ComboBox or DateTimePicker the getter reads the host's LabelText and returns an
    ''' empty string if the cast or the read throws; otherwise it returns the local field. The
    ''' setter writes only the local field, and it updates a label that already exists.
    ''' </summary>
    <ComVisible(True)> Public Property LabelText() As String
        Get
            If GetCompoundControlType() = CompoundControlType.ComboBox Then
                Try
                    Dim CurrentComboBox As ComboBox = Parent
                    Return CurrentComboBox.LabelText
                Catch ex As Exception
                End Try
                Return ""
            ElseIf GetCompoundControlType() = CompoundControlType.DateTimePicker Then
                Try
                    Dim CurrentDateTimePicker As DateTimePicker = Parent
                    Return CurrentDateTimePicker.LabelText
                Catch ex As Exception
                End Try
                Return ""
            Else
                Return _LabelText
            End If
        End Get
        Set(ByVal value As String)
            _LabelText = value
            If Label IsNot Nothing Then
                Label.Text = value
            End If
        End Set
    End Property
    Private _LabelText As String = ""
    <ComVisible(True)> Public Property MultiLine() As Boolean
        Get
            Return _MultiLine
        End Get
        Set(ByVal value As Boolean)
            _MultiLine = value
            ' Passed to the inner box at once; the height rules for multi-line apply only when
            ' PositionTextbox next runs, on resize or a Padding change.
            TextBox.Multiline = value
        End Set
    End Property
    Private _MultiLine As Boolean
    ''' <summary>
    ''' A value of 0 switches the upper bound off, because ValidateTextBox compares it with Nothing,
    ''' which is 0 for a Double; MinValue follows the same rule.
    ''' </summary>
    <ComVisible(True)> Public Property MaxValue() As Double
        Get
            Return _MaxValue
        End Get
        Set(ByVal value As Double)
            _MaxValue = value
        End Set
    End Property
    Private _MaxValue As Double
    <ComVisible(True)> Public ReadOnly Property UnderlyingTextBox() As DraroTroTextBox
        Get
            Return TextBox
        End Get
    End Property
    <ComVisible(True)> Public Property MinValue() As Double
        Get
            Return _MinValue
        End Get
        Set(ByVal value As Double)
            _MinValue = value
        End Set
    End Property
    Private _MinValue As Double
    ''' <summary>
    ''' Applied by truncation in TextBox_TextChanged rather than by the inner box's own limit; 0
    ''' means no limit, and the Short type caps it at 32767.
    ''' </summary>
    <ComVisible(True)> Public Property MaxLength() As Short
        Get
            Return _MaxLength
        End Get
        Set(ByVal value As Short)
            _MaxLength = value
        End Set
    End Property
    Private _MaxLength As Short
    ''' <summary>
    ''' Checked only for Text fields, and only when validation runs, not while typing.
    ''' </summary>
    <ComVisible(True)> Public Property MinLength() As Short
        Get
            Return _MinLength
        End Get
        Set(ByVal value As Short)
            _MinLength = value
        End Set
    End Property
    Private _MinLength As Short
    Private ReadOnly Property MyCulture() As Globalization.CultureInfo
        Get
            Return Globalization.CultureInfo.CurrentCulture
        End Get
    End Property
    <ComVisible(True)> Public Property AllowNullValue() As Boolean
        Get
            Return _AllowNullValue
        End Get
        Set(ByVal value As Boolean)
            _AllowNullValue = value
        End Set
    End Property
    ''' <summary>
    ''' Read only for Text fields; while true, blank text passes validation.
    ''' </summary>
    Private _AllowNullValue As Boolean = True
    <ComVisible(True)> Public Property DisableValidation() As Boolean
        Get
            Return _DisableValidation
        End Get
        Set(ByVal value As Boolean)
            _DisableValidation = value
        End Set
    End Property
    Private _DisableValidation As Boolean
    ''' <summary>
    ''' When true, a failed check cancels the inner box's Validating event, so focus stays in the
    ''' box; the tooltip and the stored failed result are set either way.
    ''' </summary>
    <System.ComponentModel.Description("Forces the user to enter a correct value before the focus can shift to another control"), ComVisible(True)> Public Property RetainFocusOnValidationFailed() As Boolean
        Get
            Return _RetainFocusOnValidationFailed
        End Get
        Set(ByVal value As Boolean)
            _RetainFocusOnValidationFailed = value
        End Set
    End Property
    Private _RetainFocusOnValidationFailed As Boolean = True
    ''' <summary>
    ''' SetCase applies it on every text change, so text written from code is converted too.
    ''' </summary>
    <ComVisible(True)> Public Property [Case]() As eCase
        Get
            Return _Case
        End Get
        Set(ByVal value As eCase)
            _Case = value
        End Set
    End Property
    Private _Case As eCase
    <ComVisible(True)> Public Property [Readonly]() As Boolean
        Get
            Return _Readonly
        End Get
        Set(ByVal value As Boolean)
            _Readonly = value
            ' The box takes the control's BackColor only when read-only is switched on; switching
            ' it off leaves the box colour as it was.
            TextBox.ReadOnly = value
            If value Then
                TextBox.BackColor = BackColor
            End If
        End Set
    End Property
    Private _Readonly As Boolean
    ''' <summary>
    ''' Paint widens its rectangle by one pixel when this is set, so the right edge of the border
    ''' falls outside the client area and is clipped.
    ''' </summary>
    <ComVisible(True)> Public Property SuppressRightBorder() As Boolean
        Get
            Return _SuppressRightBorder
        End Get
        Set(ByVal value As Boolean)
            _SuppressRightBorder = value
        End Set
    End Property
    Private _SuppressRightBorder As Boolean
    Protected Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
        End Set
    End Property
    Private _BorderColor As Color = Styles.Colors.DefaultBorderColor
    Protected Property FocusBorderColor() As Color
        Get
            Return _FocusBorderColor
        End Get
        Set(ByVal value As Color)
            _FocusBorderColor = value
        End Set
    End Property
    Private _FocusBorderColor As Color = Styles.Colors.DefaultFocusBorderColor
    ''' <summary>
    ''' Horizontal inset of the inner box; the setter repositions and repaints at once.
    ''' </summary>
    <ComVisible(True)> Public Property Padding() As Integer
        Get
            Return _Padding
        End Get
        Set(ByVal value As Integer)
            _Padding = value
            PositionTextbox()
            Refresh()
        End Set
    End Property
    Private _Padding As Integer = 2
    ''' <summary>
    ''' Changing the type clears NumberFormat. Number then gets "0" and Date gets "MMM dd, yyyy" if
    ''' the format is empty. Text that does not parse as the new type is cleared, so "abc" becomes
    ''' "" on a switch to Number. Setting the same type again keeps NumberFormat. With the "0"
    ''' default a Number field displays whole numbers, so 12.7 formats as "13".
    ''' </summary>
    <ComVisible(True)> Public Property FieldType() As eFieldType
        Get
            Return _FieldType
        End Get
        Set(ByVal value As eFieldType)

            If value <> _FieldType Then
                NumberFormat = ""
            End If

            If value = eFieldType.Number And NumberFormat = String.Empty Then
                NumberFormat = "0"
            End If
            _FieldType = value
            Select Case value
                Case eFieldType.Number
                    Try
                        If IsNumeric(TextBox.Text) = False Then
                            TextBox.Text = ""
                        End If
                    Catch ex As Exception
                    End Try
                Case eFieldType.Date
                    If IsDate(TextBox.Text) = False Then
                        TextBox.Text = ""
                    End If
                    If NumberFormat = "" Then
                        NumberFormat = "MMM dd, yyyy"
                    End If
            End Select
        End Set
    End Property
    Private _FieldType As eFieldType
    ''' <summary>
    ''' Reads and writes the inner box directly, so a change made here goes through
    ''' TextBox_TextChanged: case, length and, while unfocused, display formatting.
    ''' </summary>
    <ComVisible(True)> Public Property Text() As String
        Get
            Return TextBox.Text
        End Get
        Set(ByVal value As String)
            TextBox.Text = value
        End Set
    End Property
    <ComVisible(True)> Public Property BorderStyle() As ButtonBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As ButtonBorderStyle)
            _BorderStyle = value
        End Set
    End Property
    Private _BorderStyle As ButtonBorderStyle
    ''' <summary>
    ''' Also holds the display format for Date fields; an empty string makes FormatTextField use the
    ''' culture default for the type.
    ''' </summary>
    <ComVisible(True)> Public Property NumberFormat() As String
        Get
            Return _NumberFormat
        End Get
        Set(ByVal value As String)
            _NumberFormat = value
        End Set
    End Property
    Private _NumberFormat As String = ""
    ''' <summary>
    ''' The getter returns Nothing (DateTime.MinValue) for non-Date fields or unparsable text. The
    ''' setter writes only when the value differs from the current Date, in the short date pattern,
    ''' and it falls back to ToString if Format throws. It then raises TextChanged itself, besides
    ''' the one raised by TextBox_TextChanged.
    ''' </summary>
    <ComVisible(True)> Public Property [Date]() As Date
        Get
            If FieldType = eFieldType.Date Then
                If IsDate(Text) = True Then
                    Return Text
                End If
            End If
            Return Nothing
        End Get
        Set(ByVal value As Date)
            If FieldType = eFieldType.Date Then
                If value <> [Date] Then
                    Try
                        TextBox.Text = Format(value, LocalDateFormat())
                    Catch ex As Exception
                        TextBox.Text = value.ToString
                    End Try
                    Try
                        RaiseEvent TextChanged(Me, New EventArgs)
                    Catch ex As Exception
                    End Try
                End If
            End If
        End Set
    End Property
    <ComVisible(True)> Public Property CurrencySymbol() As String
        Get
            Return _CurrencySymbol
        End Get
        Set(ByVal value As String)
            _CurrencySymbol = value
        End Set
    End Property
    Private _CurrencySymbol As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
    ''' <summary>
    ''' The getter returns 0 for non-Number fields and for non-numeric text, so blank and zero read
    ''' the same. The setter compares against the getter, so setting 0 on a blank field writes
    ''' nothing.
    ''' </summary>
    <ComVisible(True)> Public Property Number() As Double
        Get
            If FieldType = eFieldType.Number Then
                If IsNumeric(Text) = True Then
                    Return Text
                End If
            End If
            Return Nothing
        End Get
        Set(ByVal value As Double)
            If FieldType = eFieldType.Number Then
                If Number <> value Then
                    TextBox.Text = value.ToString
                    Try
                        RaiseEvent TextChanged(Me, New EventArgs)
                    Catch ex As Exception
                    End Try
                End If
            End If
        End Set
    End Property
    <ComVisible(True)> Public Property IsPassword() As Boolean
        Get
            Return _IsPassword
        End Get
        Set(ByVal value As Boolean)
            _IsPassword = value
            UnderlyingTextBox.IsPassword = value
        End Set
    End Property
    Private _IsPassword As Boolean
    <ComVisible(True)> Public Property DockInFooter() As Boolean Implements Library.IControl.DockInFooter
        Get
            Return _DockInFooter
        End Get
        Set(ByVal value As Boolean)
            _DockInFooter = value
        End Set
    End Property
    Private _DockInFooter As Boolean
    ''' <summary>
    ''' Numeric types read through GetNumericalValue, so they give 0.0 on unparsable text and
    ''' Percentage gives the fraction. Date reads through Date, and other types give the raw text.
    ''' The setter converts any object to its string, and Nothing gives an empty field.
    ''' </summary>
    <ComVisible(True)> Public Property Value() As Object Implements Library.IControl.Value
        Get
            Select Case FieldType
                Case eFieldType.Number, eFieldType.Currency, eFieldType.Percentage
                    Return GetNumericalValue()
                Case eFieldType.Date
                    Return [Date]
                Case Else
                    Return Text
            End Select
        End Get
        Set(ByVal value As Object)
            If value IsNot Nothing Then
                Text = value
            Else
                Text = ""
            End If
        End Set
    End Property
    <ComVisible(True)> Public Property ToolTip() As ToolTip
        Get
            Return _ToolTip
        End Get
        Set(ByVal value As ToolTip)
            _ToolTip = value
        End Set
    End Property
    Private _ToolTip As ToolTip
    ''' <summary>
    ''' The result last stored by Validating; Nothing until the first validation, and Paint and
    ''' Enter both treat Nothing as not failed.
    ''' </summary>
    Friend ReadOnly Property ValidationResult() As ValidationResult
        Get
            Return _validationResult
        End Get
    End Property
    Private _validationResult As ValidationResult
    ''' <summary>
    ''' Overrides the Focused property so that it returns true if the textbox has focus
    ''' </summary>
    <ComVisible(True)> Public Shadows ReadOnly Property Focused() As Boolean
        Get
            Return MyBase.Focused Or TextBox.Focused
        End Get
    End Property
    <ComVisible(True)> Public Property SelectAllOnEnter() As Boolean
        Get
            Return _SelectAllOnEnter
        End Get
        Set(ByVal value As Boolean)
            _SelectAllOnEnter = value
        End Set
    End Property
    Private _SelectAllOnEnter As Boolean = True
#End Region

    ''' <summary>
    ''' A label is added only when LabelText is non-empty and the control already sits under a
    ''' top-level form; an exception while adding or placing it is swallowed.
    ''' </summary>
    Private Sub TextField_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ParentForm = TopLevelControl
        If ParentForm IsNot Nothing Then
            Try
                If LabelText <> "" Then
                    AddLabel()
                    PositionLabel()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Keeps the label above the field as the control moves.
    ''' </summary>
    Private Sub TextField_Move(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Move
        PositionLabel()
    End Sub
    ''' <summary>
    ''' Draw the group border
    ''' </summary>
    Private Sub TextField_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The right-border variant needs the extra pixel only for ControlPaint; the error marks
        ' below use Width directly.
        Dim rectangle As Rectangle
        If SuppressRightBorder Then
            rectangle = New Rectangle(0, 0, Width + 1, Height)
        Else
            rectangle = New Rectangle(0, 0, Width, Height)
        End If
        ' A failed result replaces the border with error marks; otherwise focus chooses between
        ' FocusBorderColor and BorderColor.
        If _validationResult IsNot Nothing Then
            If _validationResult.Validated = False Then
                'Draw error jigs
                Using pen As New Pen(Styles.Colors.ErrorBorderColor)
                    e.Graphics.DrawLine(pen, 0, 0, Width, 0)
                    e.Graphics.DrawLine(pen, 0, 0, 0, Height)
                    ' Date fields draw the right error line one pixel further in, at Width - 2.
                    If FieldType <> eFieldType.Date Then
                        e.Graphics.DrawLine(pen, Width - 1, 0, Width - 1, Height)
                    Else
                        e.Graphics.DrawLine(pen, Width - 2, 0, Width - 2, Height)
                    End If
                    ' Each step draws a 3-pixel rising stroke and a 3-pixel falling stroke between
                    ' Height - 3 and Height. Phase grows by one per step, so teeth start at 0, 5,
                    ' 10 and on, every 5 pixels rather than 6. That is why x runs to 1.5 times the
                    ' width: the teeth that shifted left still reach the right edge.
                    Dim y1 As Integer = Height - 3
                    Dim y2 As Integer = Height
                    Dim phase As Integer = 0
                    For x As Integer = 0 To Width + Width / 2 Step 6
                        Dim x1 As Integer = x - phase
                        Dim x2 As Integer = x1 + 3
                        e.Graphics.DrawLine(pen, x1, y2, x2, y1)
                        x1 = x2
                        x2 = x1 + 3
                        e.Graphics.DrawLine(pen, x1, y1, x2, y2)
                        phase += 1
                    Next
                End Using
            ElseIf Focused Then
                ControlPaint.DrawBorder(e.Graphics, rectangle, FocusBorderColor, BorderStyle)
            Else
                ControlPaint.DrawBorder(e.Graphics, rectangle, BorderColor, BorderStyle)
            End If
        Else
            If Focused Then
                ControlPaint.DrawBorder(e.Graphics, rectangle, FocusBorderColor, BorderStyle)
            Else
                ControlPaint.DrawBorder(e.Graphics, rectangle, BorderColor, BorderStyle)
            End If
        End If
    End Sub
    ''' <summary>
    ''' PositionTextbox may set Height, which fires Resize again; in single-line mode Height is
    ''' already 20 on that second pass, so it sets nothing new.
    ''' </summary>
    Private Sub TextField_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        PositionTextbox()
        PositionLabel()
        Refresh()
    End Sub
    ''' <summary>
    ''' Focus that lands on the user control itself is handed to the inner box.
    ''' </summary>
    Private Sub Base_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        UnderlyingTextBox.Focus()
    End Sub
    ''' <summary>
    ''' Raised with the inner box as sender, while LostFocus passes Me; Invalidate lets Paint switch
    ''' to the focus border.
    ''' </summary>
    Private Sub TextBox_GotFocus(sender As Object, e As EventArgs) Handles TextBox.GotFocus
        RaiseEvent GotFocus(sender, e)
        Invalidate()
    End Sub
    Private Sub TextField_LostFocus(sender As Object, e As EventArgs) Handles TextBox.LostFocus
        RaiseEvent LostFocus(Me, e)
        Invalidate()
    End Sub
    ''' <summary>
    ''' Locked rejects every key, control keys included. For the numeric types, Handled is only ever
    ''' set to true here, never back to false, so once the text ends in "%" every key that reaches
    ''' KeyPress is rejected.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox.KeyPress

        If Locked Then
            e.Handled = True
            Exit Sub
        End If

        Select Case FieldType
            Case eFieldType.Number, eFieldType.Currency, eFieldType.Percentage
                ' Then digits and control characters pass. "." is allowed once and not after "%".
                ' "%" is allowed once, only with the caret at the end and not straight after ".".
                ' "-" is allowed only with the caret at position 0. Text and Email fields take any
                ' key.
                If Me.TextBox.Text.EndsWith("%") Then
                    e.Handled = True
                End If
                If Char.IsNumber(e.KeyChar) Then

                ElseIf Asc(e.KeyChar) < 32 Then
                    'Allow control characters with numberic characters
                ElseIf e.KeyChar.ToString = "." Then
                    If (Me.TextBox.Text.IndexOf(".") >= 0) Then
                        e.Handled = True
                    ElseIf Me.TextBox.Text.EndsWith("%") Then
                        e.Handled = True
                    End If
                ElseIf (e.KeyChar.ToString = "%") Then
                    If (Me.TextBox.Text.IndexOf("%") >= 0) Then
                        e.Handled = True
                    ElseIf TextBox.SelectionStart <> TextBox.TextLength Then
                        e.Handled = True
                    ElseIf Me.TextBox.Text.EndsWith(".") Then
                        e.Handled = True
                    End If
                ElseIf (e.KeyChar = "-") Then
                    If TextBox.SelectionStart <> 0 Then
                        e.Handled = True
                    End If
                Else
                    e.Handled = True
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Enter first selects all, then stops if the stored result failed, so the user edits the
    ''' failing text as typed instead of a rewritten form.
    ''' </summary>
    Private Sub TextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.Enter
        'Change the format when the user selects the textbox
        If SelectAllOnEnter = True Then
            TextBox.SelectAll()
        End If
        If _validationResult IsNot Nothing Then
            If _validationResult.Validated = False Then
                Exit Sub
            End If
        End If
        isEntering = True
        Select Case FieldType
            Case eFieldType.Date
                Try
                    ' While editing, Date fields show the culture's short date pattern. Text that
                    ' is no date, such as an empty field, stays as it is.
                    If IsDate(Text) Then TextBox.Text = Format([Date], LocalDateFormat())
                Catch ex As Exception
                End Try
            Case eFieldType.Number, eFieldType.Currency, eFieldType.Percentage
                Try
                    ' While editing, numeric fields show the plain string of Value, without
                    ' NumberFormat. Percentage shows it in percent, as it is typed: 0.25 as 25.
                    TextBox.Text = If(FieldType = eFieldType.Percentage, CDec(Value) * 100D, Value).ToString
                Catch ex As Exception
                End Try
        End Select
        isEntering = False
        ' Writing the text above dropped the selection made first.
        If SelectAllOnEnter = True Then TextBox.SelectAll()

    End Sub
    ''' <summary>
    ''' SetCase and the truncation below both write TextBox.Text, so this handler can run again
    ''' inside itself before the outer run reaches the event and the formatting.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.TextChanged


        'Enforce case
        SetCase()

        'Enforce max length
        If MaxLength > 0 Then
            Try
                ' Substring throws when the text is shorter than MaxLength; the exception is
                ' caught and the text is kept. With MaxLength 5, "abcdefg" becomes "abcde": the
                ' caret goes back to the end, so typing goes on in order. A MaxLength of 0 means
                ' no limit.
                TextBox.Text = Text.Substring(0, MaxLength)
                TextBox.SelectionStart = MaxLength
            Catch ex As Exception
            End Try
        End If

        ' Raised after case and length are applied, so handlers read the adjusted text.
        RaiseEvent TextChanged(Me, New EventArgs)

        'Extra validation so that user will know immediately if validation fails
        Try
            If TypeName(Parent.Parent.Parent) = "DraroTro.WindowsControls.DataGridView" Then
                _validationResult = ValidateTextBox()
                Refresh()
            End If
        Catch ex As Exception
        End Try

        ' Text changed from code while the box is unfocused is reformatted at once, so Value = 5
        ' on a Currency field in the en-US culture shows "$5.00". Typing while focused is left
        ' alone, so the caret does not jump.
        If Focused = False AndAlso Not isEntering Then
            FormatTextField()
        End If

    End Sub
    ''' <summary>
    ''' ValidateTextBox also reformats the text when it passes, so focus leaves with the display
    ''' form in place.
    ''' </summary>
    Private Sub TextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox.Validating

        Dim ValidationResult As ValidationResult = ValidateTextBox()

        'Display and format hide validation tooltip(s)
        _validationResult = ValidationResult
        ' The old tooltip is always cleared, so a pass leaves no stale warning; DisableValidation
        ' only stops the cancel and the new tooltip here.
        ClearToolTip()
        If DisableValidation = False Then
            If ValidationResult.Validated = False Then
                If RetainFocusOnValidationFailed Then
                    e.Cancel = True
                End If
                SetToolTip("Validation Failed", ValidationResult.Description, ToolTipIcon.Warning)
            End If
        End If


        ' The consumer check runs only when nothing was cancelled. With
        ' RetainFocusOnValidationFailed false, a failed built-in check does not cancel, so the
        ' consumer event still runs.
        If e.Cancel = False Then
            Dim validatingEventArgs As New Library.ValidatingEventArgs

            RaiseEvent Validating(Me, validatingEventArgs)
            If (validatingEventArgs.IsError = True) Then
                ValidationResult.Validated = False
                ValidationResult.Description = validatingEventArgs.ErrorText
                _validationResult = ValidationResult
                If RetainFocusOnValidationFailed Then
                    e.Cancel = True
                End If
                SetToolTip("Validation Failed", ValidationResult.Description, ToolTipIcon.Warning)
            Else
                _validationResult = ValidationResult
                RaiseEvent ValueChanged(Me, New EventArgs())
            End If

        End If

        ' Raised on every pass with the final result, including a failure set by a consumer;
        ' Refresh then repaints the border or the error marks.
        RaiseEvent Validated(Me, New ValidationResultEventArgs(ValidationResult))
        Refresh()

    End Sub
    Private Sub TextBox_MouseHover(sender As Object, e As EventArgs) Handles TextBox.MouseHover

    End Sub
    ''' <summary>
    ''' Ctrl+A is handled here by selecting all in the inner box; the key is then passed on through
    ''' this control's own KeyDown event.
    ''' </summary>
    Private Sub TextBox_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox.KeyDown
        If e.Control And e.KeyCode = Windows.Forms.Keys.A Then
            UnderlyingTextBox.SelectAll()
        End If
        RaiseEvent KeyDown(sender, e)
    End Sub
    ''' <summary>
    ''' The control's BackColor is saved, not the box's; disabling paints the box white, and
    ''' enabling gives it the saved colour.
    ''' </summary>
    Private Sub UnderlyingTextBox_EnabledChanged(sender As Object, e As EventArgs) Handles TextBox.EnabledChanged
        If TextBox.Enabled = False Then
            tempBackColor = BackColor
            TextBox.BackColor = Color.White
        Else
            TextBox.BackColor = tempBackColor
        End If
    End Sub
    ''' <summary>
    ''' The label goes into the container that holds this field, or into the host's container when
    ''' the field sits inside a ComboBox or DateTimePicker, so it appears beside the host.
    ''' </summary>
    Private Sub AddLabel()
        Label = New Label()
        Label.AutoSize = True
        Label.Text = GetLabelText()
        If GetCompoundControlType() = CompoundControlType.None Then
            Parent.Controls.Add(Label)
        Else
            Parent.Parent.Controls.Add(Label)
        End If
    End Sub
    ''' <summary>
    ''' Places the label 1 pixel left of and 2 pixels above the field, or its host. A field at Top
    ''' 100 with a label 13 high puts the label at Top 85.
    ''' </summary>
    Private Sub PositionLabel()
        If Label Is Nothing Then
            Exit Sub
        End If
        If GetCompoundControlType() <> CompoundControlType.None Then
            Label.Left = Parent.Left - 1
            Label.Top = Parent.Top - Label.Height - 2
        Else
            Label.Left = Me.Left - 1
            Label.Top = Me.Top - Label.Height - 2
        End If
    End Sub
    ''' <summary>
    ''' Single-line mode forces Height to 20. Multi-line keeps at least 24 and makes the box 8
    ''' shorter. With Width 177 and Padding 2, the box is 171 wide at x = 3, so its right edge is at
    ''' 174. The box is then centred vertically.
    ''' </summary>
    <ComVisible(True)> Public Sub PositionTextbox()
        If MultiLine Then
            If Height < 24 Then
                Height = 24
            End If
            TextBox.Height = Height - 8
        Else
            Height = 20
        End If
        TextBox.Width = Width - (Padding * 2) - 2
        TextBox.Left = Padding + 1 ' Padding + BorderSize
        TextBox.Top = (Height / 2) - (TextBox.Height / 2)
    End Sub
    ''' <summary>
    ''' The Solid border style set here is what Paint hands to ControlPaint.DrawBorder; Width 177
    ''' matches the default size the layout above assumes.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        BackColor = Color.White
        DoubleBuffered = True
        BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Width = 177
        Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' The selection is saved first because rewriting the text would reset it. On Error Resume Next
    ''' lets any failure skip to the restore. Normal writes nothing, so it causes no extra
    ''' TextChanged. Proper uses StrConv, so "hELLO world" becomes "Hello World".
    ''' </summary>
    <ComVisible(True)> Public Sub SetCase()

        Dim selectionStart As Integer = TextBox.SelectionStart
        Dim selectionLength As Integer = TextBox.SelectionLength

        On Error Resume Next

        Select Case [Case]
            Case eCase.Normal
            Case eCase.Lower
                TextBox.Text = Text.ToLower
            Case eCase.Upper
                TextBox.Text = Text.ToUpper
            Case eCase.Proper
                TextBox.Text = StrConv(Text, VbStrConv.ProperCase)
        End Select

        TextBox.SelectionStart = selectionStart
        TextBox.SelectionLength = selectionLength

    End Sub
    ''' <summary>
    ''' Text and Email fields are left as typed. Every branch swallows formatting errors and keeps
    ''' the current text.
    ''' </summary>
    Private Sub FormatTextField()

        Select Case FieldType

            Case eFieldType.Number
                ' A custom format goes through Format, so the default "0" turns 12.7 into "13".
                ' With no format, a whole number uses "N", so 1234 becomes "1,234.00" in the en-US
                ' culture.
                If NumberFormat <> "" Then
                    Try
                        TextBox.Text = Format(GetNumericalValue(), NumberFormat)
                    Catch ex As Exception
                    End Try
                Else
                    Try
                        If GetNumericalValue() = CType(GetNumericalValue(), Integer) Then
                            TextBox.Text = GetNumericalValue().ToString("N", MyCulture)
                        Else
                            TextBox.Text = GetNumericalValue().ToString("D", MyCulture)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Case eFieldType.Currency
                If NumberFormat <> "" Then
                    Try
                        TextBox.Text = Format(GetNumericalValue, NumberFormat)
                    Catch ex As Exception
                    End Try
                Else
                    Try
                        TextBox.Text = GetNumericalValue.ToString("C", MyCulture)
                    Catch ex As Exception
                    End Try
                End If
            Case eFieldType.Date
                Try
                    ' Text that is no date, such as an empty field, stays as it is.
                    If Not IsDate(Text) Then
                    ElseIf NumberFormat <> "" Then
                        TextBox.Text = Format([Date], NumberFormat)
                    Else
                        TextBox.Text = Format([Date], LocalDateFormat)
                    End If
                Catch ex As Exception
                End Try
            Case eFieldType.Percentage
                If NumberFormat <> "" Then
                    Try
                        ' Format does not scale, so the fraction is multiplied by 100 first: 0.25
                        ' with "0.0" shows "25.0".
                        TextBox.Text = Format(GetNumericalValue() * 100D, NumberFormat)
                    Catch ex As Exception
                    End Try
                Else
                    Try
                        ' The "P" format multiplies by 100 itself: 0.25 shows as 25.00 %.
                        TextBox.Text = GetNumericalValue().ToString("P", MyCulture)
                    Catch ex As Exception
                    End Try
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Any earlier tooltip is disposed and a new one is attached to the inner box, so the warning
    ''' shows when hovering over the text itself.
    ''' </summary>
    <ComVisible(True)> Public Sub SetToolTip(ByVal Title As String, ByVal Body As String, ByVal Icon As ToolTipIcon)
        ClearToolTip()
        ToolTip = New ToolTip
        ToolTip.SetToolTip(Me.TextBox, Body)
        ToolTip.ToolTipTitle = Title
        ToolTip.ToolTipIcon = Icon
    End Sub
    ''' <summary>
    ''' The disposed instance stays in ToolTip until SetToolTip replaces it.
    ''' </summary>
    <ComVisible(True)> Public Sub ClearToolTip()
        If ToolTip IsNot Nothing Then
            ToolTip.RemoveAll()
            ToolTip.Dispose()
        End If
    End Sub
    <ComVisible(True)> Public Shadows Sub Focus() Implements Library.IControl.Focus
        UnderlyingTextBox.Focus()
    End Sub
    ''' <summary>
    ''' Falls back to the control's Name when no LabelText is set.
    ''' </summary>
    Private Function GetLabelText() As String
        If LabelText = "" Then
            Return Name
        Else
            Return LabelText
        End If
    End Function
    ''' <summary>
    ''' Only the direct Parent is checked, ComboBox first, then DateTimePicker.
    ''' </summary>
    Private Function GetCompoundControlType() As CompoundControlType
        If TypeOf (Parent) Is ComboBox Then
            Return CompoundControlType.ComboBox
        End If
        If TypeOf (Parent) Is DateTimePicker Then
            Return CompoundControlType.DateTimePicker
        End If
        Return CompoundControlType.None
    End Function
    ''' <summary>
    ''' Read from the current culture on every call, so a culture change affects the next format.
    ''' </summary>
    Private Function LocalDateFormat() As String
        Return Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
    End Function
    ''' <summary>
    ''' Percentage strips every "%" and divides by 100, so "25%" and "25" both give 0.25. Any parse
    ''' failure, empty text included, returns 0.0.
    ''' </summary>
    <ComVisible(True)> Public Function GetNumericalValue() As Double
        Try
            If FieldType = eFieldType.Percentage Then
                Return CDbl(Text.Replace("%", "")) / 100D
            Else
                Return CDbl(Text)
            End If
        Catch exception As Exception
            Return 0.0
        End Try
    End Function
    ''' <summary>
    ''' Runs the full check, which can also rewrite the text when it passes or when numeric text
    ''' ends in "%". The result is neither stored nor painted.
    ''' </summary>
    <ComVisible(True)> Public Function IsValid() As Boolean
        Return ValidateTextBox().Validated
    End Function
    ''' <summary>
    ''' Validated stays false unless the end is reached. Each failing check returns at once with its
    ''' Description, so only the first failure is reported.
    ''' </summary>
    <ComVisible(True)> Public Function ValidateTextBox(Optional FromCombo As Boolean = False) As ValidationResult

        Dim ValidationResult As New ValidationResult

        Select Case FieldType
            Case eFieldType.Number, eFieldType.Currency, eFieldType.Percentage

                ' Bounds compare the late-bound Value with the limit: with MaxValue 100, text
                ' "150" fails with "Value cannot be greater than 100".
                If MaxValue <> Nothing Then
                    If Value > MaxValue Then
                        ValidationResult.Description = "Value cannot be greater than " & MaxValue.ToString
                        Return ValidationResult
                    End If
                End If
                If MinValue <> Nothing Then
                    If Value < MinValue Then
                        ValidationResult.Description = "Value cannot be less than " & MinValue.ToString
                        Return ValidationResult
                    End If
                End If

                'Percentage field
                If Text.EndsWith("%") Then
                    Try
                        Dim percent As Double = CDbl(Text.Replace("%", "")) / 100D
                        If TotalAmount <> Nothing Then
                            TextBox.Text = TotalAmount * percent
                        End If
                    Catch ex As Exception
                        TextBox.Text = 0
                    End Try
                End If

                ' A Percentage field reads its text with or without the sign, as GetNumericalValue
                ' does, so "25%" passes there.
                If IsNumeric(If(FieldType = eFieldType.Percentage, Text.Replace("%", ""), Text)) = False Then
                    ValidationResult.Description = "Invalid number"
                    Return ValidationResult
                End If

            Case eFieldType.Text
                ' MinLength is checked before blank, so with MinLength 3 an empty field reports
                ' the length message.
                If MinLength > 0 Then
                    If Text.Length() < MinLength Then
                        ValidationResult.Description = "Text must contain at least " & CStr(MinLength) & " characters"
                        Return ValidationResult
                    End If
                End If
                If AllowNullValue = False Then
                    If TextBox.Text = "" Then
                        ValidationResult.Description = "Text cannot be blank"
                        Return ValidationResult
                    End If
                End If
            ' IsValidEmail accepts blank text, so an empty Email field passes.
            Case eFieldType.Email
                If FieldType = eFieldType.Email Then
                    If IsValidEmail(Text) = False Then
                        ValidationResult.Description = "Invalid email"
                        Return ValidationResult
                    End If
                End If
            Case eFieldType.Date
                ' An empty Date field fails too; AllowNullValue plays no part here.
                If Not IsDate(Text) Then
                    ValidationResult.Description = "Invalid date"
                    Return ValidationResult
                End If
        End Select

        ' Formatting happens only on a pass, so failed text keeps the form the user typed.
        FormatTextField()

        ValidationResult.Validated = True

        Return ValidationResult

    End Function
    ''' <summary>
    ''' Blank or whitespace-only input returns True. Split on "@" must give exactly two non-empty
    ''' parts. Each part may hold only letters, digits, "_", "-" and ".", compared after LCase, and
    ''' may not start or end with ".".
    ''' </summary>
    <ComVisible(True)> Public Function IsValidEmail(ByVal strEmail As String) As Boolean
        If Trim(strEmail) = "" Then
            Return True
        Else
            Dim bValidEmail As Boolean = True
            Dim emailParts() As String = Split(strEmail, "@")

            ' Email must have singular "@" sign
            If UBound(emailParts) <> 1 Then
                bValidEmail = False
            Else
                For Each emailPart As String In emailParts
                    ' each part of email must contain 1 or more characters
                    If Len(emailPart) <= 0 Then
                        Return False
                    Else
                        ' each part of email can only contain the following characters
                        For x As Integer = 1 To Len(emailPart)
                            Dim theChar As String = LCase(Mid(emailPart, x, 1))
                            If (InStr("abcdefghijklmnopqrstuvwxyz_-.", theChar) <= 0) _
                             And IsNumeric(theChar) = False Then
                                Return False
                            End If
                        Next
                        ' each part of email cannot begin or end with a "."
                        If emailPart.Substring(0, 1) = "." Or emailPart.EndsWith(".") Then
                            Return False
                        End If
                    End If
                Next

                ' The domain portion of email must have atleast 1 "." 
                ' this "." cannot be at the end of the domain portion
                Dim idx As Integer
                If InStr(emailParts(1), ".") <= 0 Then
                    Return False
                End If

                ' idx counts the characters after the last dot in the domain: for "x.info" it is 6
                ' - 2 = 4, which passes; "x.c" gives 1 and fails.
                idx = Len(emailParts(1)) - InStrRev(emailParts(1), ".")
                ' the last part of the domain portion must be 
                ' only either 2, 3, or 4 characters long only
                If (idx <> 2) And (idx <> 3) And (idx <> 4) Then
                    Return False
                End If

                ' no 2 or more adjacent "." allowed here
                If InStr(strEmail, "..") > 0 Then
                    Return False
                End If
            End If

            Return bValidEmail
        End If
    End Function

End Class

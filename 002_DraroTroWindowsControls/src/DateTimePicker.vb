' A date entry control built on a drop-down base. A text field, txtDate, holds and formats the
' date, and a calendar in a drop-down form lets the user pick one. Date, Value, DateFormat and
' Locked all read or write that text field. Picking a calendar date sets Date and closes the form,
' and text changes raise DateChanged and ValueChanged. The constructor configures txtDate before
' creating the drop-down form, and then takes datePicker from that form.
Imports DraroTro.Library
Imports DraroTro.Utils
Imports System.ComponentModel
Imports System.Runtime.InteropServices

<ComVisible(True)> _
Partial Public Class DateTimePicker
    Inherits BaseDropDownControl
    Implements DraroTro.Library.IControl

    Public Event DateChanged(ByVal sender As Object, ByVal NewDate As Date)
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Shadows Event Validating As EventHandler(Of ValidatingEventArgs) Implements DraroTro.Library.IControl.Validating

#Region "Properties"

    ''' <summary>
    ''' The calendar inside the drop-down form, assigned in the constructor so that its DateSelected
    ''' event is handled here.
    ''' </summary>
    Private WithEvents datePicker As DatePicker
    ''' <summary>
    ''' The inner text box of txtDate. Its KeyDown drives arrow-key stepping, and IsValid reads its
    ''' text.
    ''' </summary>
    Private WithEvents textBox As TextBox

    <ComVisible(True)> _
    Public Overloads Property Locked As Boolean Implements DraroTro.Library.IControl.Locked
        Get
            Return txtDate.Locked
        End Get
        Set(ByVal value As Boolean)
            txtDate.Locked = value
        End Set
    End Property

    <ComVisible(True)> _
    Public Overloads Property DockInFooter As Boolean Implements DraroTro.Library.IControl.DockInFooter

    <ComVisible(True)> _
    Public Property [Date]() As Date
        Get
            Return txtDate.Date
        End Get
        Set(ByVal dtValue As Date)
            txtDate.Date = dtValue
        End Set
    End Property

    <ComVisible(True)> _
    Public Property DateFormat() As String
        Get
            Return txtDate.NumberFormat
        End Get
        Set(ByVal value As String)
            txtDate.NumberFormat = value
        End Set
    End Property

    <ComVisible(True)> _
    Public Property AllowNullValue As Boolean

    <ComVisible(True)> _
    Public ReadOnly Property UnderlyingTextBox As TextBox
        Get
            Return textBox
        End Get
    End Property

    <ComVisible(True)> _
    Public Overrides Property Value As Object Implements DraroTro.Library.IControl.Value
        Get
            Return [Date]
        End Get
        Set(ByVal value As Object)
            ' A value that CDate cannot convert, such as a non-date string, throws here before the
            ' text field is touched.
            [Date] = CDate(value)
        End Set
    End Property


    <ComVisible(True)> _
    Public Property LabelText() As String

    <ComVisible(True)> _
    Public Overrides Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value
            ' Repaints so the new font shows at once instead of at the next paint.
            Refresh()
        End Set
    End Property

    Private WithEvents _dropDownForm As DateTimePickerForm
    Protected Overrides Property DropDownForm() As BaseDropDownForm
        Get
            Return _dropDownForm
        End Get
        Set(ByVal value As BaseDropDownForm)
            _dropDownForm = value
        End Set
    End Property

#End Region

    Private Shared DropDownArrowOffImage As System.Drawing.Bitmap
    Private Shared DropDownArrowOnImage As System.Drawing.Bitmap

    ''' <summary>
    ''' Loads the two arrow bitmaps once for all instances. Each instance then hands them to the
    ''' base class in New.
    ''' </summary>
    Shared Sub New()
        DropDownArrowOffImage = My.Resources.date_off
        DropDownArrowOnImage = My.Resources.date_on
    End Sub

    Private Sub txtDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textBox.KeyDown
        ' Stepping applies only when the whole text is selected. For example, with 10 of 10
        ' characters selected, Up moves the date one day forward. Reselecting all keeps later
        ' presses stepping, and suppressing the key stops the text box from also handling it.
        If txtDate.TextBox.SelectionLength = Len(txtDate.Text) Then
            If e.KeyCode = Windows.Forms.Keys.Up Then
                txtDate.Date = txtDate.Date.AddDays(1)
                txtDate.TextBox.SelectAll()
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Windows.Forms.Keys.Down Then
                txtDate.Date = txtDate.Date.AddDays(-1)
                txtDate.TextBox.SelectAll()
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    Private Sub DatePicker_DateSelected(ByVal sender As Object, ByVal e As CalendarDateEventArgs) Handles datePicker.DateSelected
        ' If setting Date throws, the exception is swallowed and HideDropDownForm is skipped, so
        ' the calendar stays open.
        Try
            [Date] = e.NewDate
            HideDropDownForm()
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
        Cursor = Cursors.Default
        DropDownOffImage = DropDownArrowOffImage
        DropDownOnImage = DropDownArrowOnImage
        BackColor = Color.White
        textBox = txtDate.TextBox
        txtDate.BorderStyle = ButtonBorderStyle.Solid
        txtDate.FieldType = TextField.eFieldType.Date
        ' A new control starts on today's date.
        txtDate.Date = Today
        TextField = txtDate

        ' The DropDownForm setter stores the form in _dropDownForm, which the next line reads to
        ' reach the calendar.
        DropDownForm = New DateTimePickerForm(Me)
        datePicker = _dropDownForm.DatePicker
        AddHandler txtDate.Validating, AddressOf Me_Validating

    End Sub

    Private Sub txtDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.TextChanged
        Try
            ' If reading txtDate.Date throws, neither event is raised for this change.
            RaiseEvent DateChanged(Me, txtDate.Date)
            RaiseEvent ValueChanged(Me, New System.EventArgs)
        Catch ex As Exception
            'Don't fury! Happens with bugged MonthCalendar control.
            'Happens when the user clicks in backdrop of calendar control without selecting a date.
        End Try
    End Sub
    Private Sub txtDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.ValueChanged
        RaiseEvent ValueChanged(Me, e)
    End Sub


    ''' <summary>
    ''' Forwards the text field's validation with this control as sender, so handlers see the picker
    ''' rather than the inner field.
    ''' </summary>
    Private Sub Me_Validating(sender As Object, ByVal e As ValidatingEventArgs)
        RaiseEvent Validating(Me, e)
    End Sub

    Protected Overrides Sub DropDownClick()
        ShowDropDownForm()
    End Sub

    <ComVisible(True)> _
    Public Shadows Sub Focus() Implements Library.IControl.Focus
        MyBase.Focus()
    End Sub

    <ComVisible(True)> _
    Public Function IsValid() As Boolean
        ' False only when empty text is disallowed and the text is empty. Any other text passes
        ' without being parsed as a date.
        If AllowNullValue = False AndAlso textBox.Text = "" Then Return False
        Return True
    End Function

End Class

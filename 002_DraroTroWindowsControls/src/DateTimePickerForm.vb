' Shows a date picker in a drop-down form tied to a parent control. The constructor sizes the
' form, takes the designer's DatePicker1 as DatePicker, gives it the current Value and hands it to
' the base class as HostedControl. Value holds a date that starts as today and is copied into the
' picker on each set.
Imports System.Runtime.InteropServices

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class DateTimePickerForm

    Inherits BaseDropDownForm

    Private Mode As eMode

    Public Sub New(ByVal parentControl As Control)

        MyBase.new(parentControl)

        InitializeComponent()

        MinimumSize = New Size(215, 180)
        MaximumSize = New Size(220, 185)

        DatePicker = DatePicker1
        ' The field initializer has already run by this point, so the picker starts on today's
        ' date.
        DatePicker.SelectedDate = Value
        HostedControl = DatePicker

    End Sub

    <ComVisible(True)> _
    Public Overrides Sub FitToContent()

        Width = ParentControl.Width
        ' The form's MaximumSize clamps the result, so a 200-pixel parent asks for 230 but gets a
        ' height of 185.
        Height = Width + 30

    End Sub

    Private WithEvents ParentForm As Form

#Region "Value"
    '-------------------------------------------------



    Private _Value As Date = Now.Date
    <ComVisible(True)> _
    Public Property Value() As Date
        Get
            Return _Value
        End Get
        Set(ByVal value As Date)

            _Value = value
            ' Value can be set before the constructor assigns DatePicker, so the date is then only
            ' stored.
            If DatePicker IsNot Nothing Then
                DatePicker.SelectedDate = value
            End If

        End Set
    End Property

    Private WithEvents _DatePicker As DatePicker
    <ComVisible(True)> _
    Public Property DatePicker() As DatePicker
        Get
            Return _DatePicker
        End Get
        Set(ByVal value As DatePicker)
            _DatePicker = value
        End Set
    End Property

#End Region

#Region "_______OverRidables_______"
    '-------------------------------------------------


    <ComVisible(True)> _
    Public Overrides Property SelectedValue() As Object
        Get
            Return DatePicker1.SelectedDate
        End Get
        Set(ByVal value As Object)
            ' CDate throws for values that do not convert to a date.
            DatePicker1.SelectedDate = CDate(value)
        End Set
    End Property

#End Region

End Class

' Lays out and runs a message dialog: an icon and a word-wrapped message are painted on the form,
' with an optional text panel for input and a row of footer buttons. Setting MessageBoxType picks
' the icon, shows or hides the text panel, defaults the buttons to OK when none were chosen, and
' resizes. Setting Message also resizes, and setting Buttons rebuilds the footer. A footer click
' or Enter copies the button's result and the text field into Result and Value, then closes. The
' layout math shares Padding and the image rectangle, so measured and painted text widths agree.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Windows.Forms.Design
Imports DraroTro.Library

''' <summary> Base for MessageBox, Prompt and Input forms </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public MustInherit Class MessageForm

    Private ReadOnly Property MinHeight() As Integer
        Get
            ' Floor enforced by MessageForm_Resize whatever height ResizeToContent computes.
            Return 122
        End Get
    End Property
    ''' <summary>
    ''' Pixel gap around the image and text, used in both layout and measurement.
    ''' </summary>
    Private Padding As Integer = 14
    
    Private _Image As Bitmap
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Image() As Bitmap
        Get
            Return _Image
        End Get
        Set(ByVal Value As Bitmap)
            _Image = Value
        End Set
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Enum eMessageBoxType
        <System.Runtime.InteropServices.ComVisible(True)> Information
        <System.Runtime.InteropServices.ComVisible(True)> Exclamation
        <System.Runtime.InteropServices.ComVisible(True)> Question
        <System.Runtime.InteropServices.ComVisible(True)> Input
        ''' <summary>An error is shown as an exclamation.</summary>
        <System.Runtime.InteropServices.ComVisible(True)> [Error] = Exclamation
    End Enum

    Private _MessageBoxType As eMessageBoxType = eMessageBoxType.Information
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property MessageBoxType() As eMessageBoxType
        Get
            Return _MessageBoxType
        End Get
        Set(ByVal Value As eMessageBoxType)
            _MessageBoxType = Value
            Select Case Value
                Case eMessageBoxType.Information
                    Image = My.Resources.information
                Case eMessageBoxType.Exclamation
                    Image = My.Resources.exclamation
                Case eMessageBoxType.Question
                    Image = My.Resources.question
                Case eMessageBoxType.Input
                    Image = Nothing
            End Select

            TextPanel.Visible = (Value = eMessageBoxType.Input)
            ' -1 means no buttons were chosen yet; a Buttons value set earlier is kept.
            If Buttons = CType(-1, MessageButtons) Then Buttons = MessageButtons.Ok
            ResizeToContent()
        End Set
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Enum MessageButtons
        <System.Runtime.InteropServices.ComVisible(True)> Ok
        <System.Runtime.InteropServices.ComVisible(True)> OKCancel
        <System.Runtime.InteropServices.ComVisible(True)> YesNo
        <System.Runtime.InteropServices.ComVisible(True)> YesNoCancel
    End Enum

    ''' <summary>
    ''' -1 lies outside the enum and matches no case in LoadButtons, so it marks "not chosen".
    ''' </summary>
    Private _Buttons As MessageButtons = CType(-1, MessageButtons)
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Buttons() As MessageButtons
        Get
            Return _Buttons
        End Get
        Set(ByVal Value As MessageButtons)
            _Buttons = Value
            Me.LoadButtons()
        End Set
    End Property

    Private _Title As String = My.Application.Info.ProductName
    ''' <summary> Gets or sets the message box title </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
            ' Also sets the window caption.
            Me.Text = Value
        End Set
    End Property

    Private _Message As String = ""
    ''' <summary> Gets or sets the message displayed in the message box </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Message() As String
        Get
            Return (_Message)
        End Get
        Set(ByVal Value As String)
            _Message = Value
            Me.ResizeToContent()
        End Set
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Enum MessageResult
        <System.Runtime.InteropServices.ComVisible(True)> OK
        <System.Runtime.InteropServices.ComVisible(True)> Cancel
        <System.Runtime.InteropServices.ComVisible(True)> Yes
        <System.Runtime.InteropServices.ComVisible(True)> No
    End Enum

    ''' <summary>
    ''' Stays -1 until a footer button or Enter sets it; Escape closes without touching it.
    ''' </summary>
    Private _Result As MessageResult = CType(-1, MessageResult)
    ''' <summary> Gets or sets the message box result </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Result() As MessageResult
        Get
            Return _Result
        End Get
        Set(ByVal Value As MessageResult)
            _Result = Value
        End Set
    End Property

    Private ReadOnly Property TextRectangle() As Rectangle
        Get
            ' Example: a 32-pixel image with BodyRectangle.Left at 0 ends at 46, so the text
            ' starts at 60 and on a 400-wide form is 400 − 3 − 46 − 14 = 337 wide, the same width
            ' GetTextHeight measures.
            Return New Rectangle(ImageRectangle.Right + Padding, Padding + BodyRectangle.Top,
                                 Me.Width - 3 - ImageRectangle.Right - Padding, GetTextHeight)
        End Get
    End Property

    Private ReadOnly Property ImageRectangle() As Rectangle
        Get
            ' With no image the rectangle is empty, so the text starts Padding from the left edge.
            If Image Is Nothing Then Return New Rectangle(0, 0, 0, 0)
            Return New Rectangle(Padding + BodyRectangle.Left, Padding + BodyRectangle.Top, Image.Width, Image.Height)
        End Get
    End Property


    Private _Value As String
    ''' <summary> Gets or sets the value set by the user </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal Value As String)
            _Value = Value
        End Set
    End Property

    Private _OKButton As Button
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property OKButton() As Button
        Get
            Return _OKButton
        End Get
        Set(ByVal value As Button)
            _OKButton = value
        End Set
    End Property

    ''' <summary> Removes all buttons from the message box </summary>
    Private Sub ClearButtons()
        ' Docked buttons sit in the footer, where each message button is of the Custom type.
        Do While Not GetButton(Button.eButtonType.Custom) Is Nothing
            ' Disposing a control takes it out of the form's Controls, so each pass finds the next
            ' button until GetButton returns Nothing.
            GetButton(Button.eButtonType.Custom).Dispose()
        Loop
        ' Cleared so that Enter can't click a disposed button when the new set has no OK.
        Me.OKButton = Nothing
    End Sub

    ''' <summary> Loads the correct buttons onto the message box </summary>
    Private Sub LoadButtons()
        Me.ClearButtons()
        Select Case Me.Buttons
            Case MessageButtons.Ok
                Me.AddButton("OK", MessageResult.OK)
            Case MessageButtons.OKCancel
                Me.AddButton("OK", MessageResult.OK)
                Me.AddButton("Cancel", MessageResult.Cancel)
            Case MessageButtons.YesNo
                Me.AddButton("Yes", MessageResult.Yes)
                Me.AddButton("No", MessageResult.No)
            Case MessageButtons.YesNoCancel
                Me.AddButton("Yes", MessageResult.Yes)
                Me.AddButton("No", MessageResult.No)
                Me.AddButton("Cancel", MessageResult.Cancel)
        End Select
        ' Runs even when no case matched, for example while Buttons is still -1.
        Me.DockFooterControls()
    End Sub

    ''' <summary> Adds a button to the footer of the message box </summary>
    Private Sub AddButton(ByVal Text As String, ByVal Result As MessageResult)
        Dim Button As New Button
        Button.Text = Text
        Button.Result = Result
        Me.Controls.Add(Button)
        Button.DockInFooter = True
        AddHandler Button.Click, AddressOf ButtonClick
        ' Only an OK result is remembered, so Enter does nothing on Yes/No buttons.
        If Result = MessageResult.OK Then Me.OKButton = Button
    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Sub ButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim Button As Button = CType(sender, Button)
        Me.Result = CType(Button.Result, MessageResult)
        ' Copied for every button and every type, so Value holds the text field's content even
        ' after Cancel.
        Me.Value = Me.TextField.Text
        Me.Close()
    End Sub

    Private Sub ResizeToContent()
        Dim Height As Single
        If MessageBoxType = eMessageBoxType.Input Then
            ' Input adds the text panel's height. For example, 45-pixel text gives 45 +
            ' OuterHeight + 28, plus the panel for Input.
            Height = GetTextHeight() + OuterHeight + Padding * 2 + TextPanel.Height
        Else
            Height = GetTextHeight() + OuterHeight + Padding * 2
        End If
        Me.Height = CInt(Height)
    End Sub

    Private Function GetTextHeight() As Integer
        Dim Width As Integer = Me.Width - ImageRectangle.Left - ImageRectangle.Width - 3 - Padding
        ' Width is fixed and height unbounded, so the result is the wrapped height of the message.
        Return TextRenderer.MeasureText(Message, Font, New Size(Width, Integer.MaxValue)).Height
    End Function

    Public Sub New()
        InitializeComponent()
        Resizable = False
    End Sub

    Private Sub MessageBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Image IsNot Nothing Then MyGraphics.DrawImage(e.Graphics, Image, ImageRectangle)
        ' NoPrefix shows & literally; WordBreak wraps the same way MeasureText did, so the drawn
        ' text fits the measured height.
        If Message <> "" Then TextRenderer.DrawText(e.Graphics, Message, Font, TextRectangle.Extend(1, 1), ForeColor, TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak)
    End Sub

    Private Sub MessageForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Height < MinHeight Then
            ' Detached so that setting Height doesn't re-enter this handler.
            RemoveHandler Me.Resize, AddressOf MessageForm_Resize
            Height = MinHeight
            AddHandler Me.Resize, AddressOf MessageForm_Resize
        End If
    End Sub

    Private Sub MessageForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            If Not OKButton Is Nothing Then
                ' Enter takes the same path as clicking OK, setting Result and Value before
                ' closing.
                ButtonClick(OKButton, New EventArgs)
            End If
        End If
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub MessageBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Parent Is Nothing Then StartPosition = FormStartPosition.CenterScreen
    End Sub

End Class

' A Windows Forms panel that paints its own optional outline, a flat or raised one-pixel border in
' a chosen color, around the client area after the base paint. The two properties are read by
' OnPaint, and the constructor's style flags make every paint double buffered and redone on
' resize.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

<ToolboxBitmap(GetType(Panel), "Panel.bmp")> _
Public Class Panel

  Inherits System.Windows.Forms.Panel


#Region " Public Properties "

  Public Property BorderStyle() As BorderStyle
    Get
      Return _BorderStyle
    End Get
    Set(ByVal Value As BorderStyle)
      ' Changing the style takes effect at the next paint.
      _BorderStyle = Value
    End Set
  End Property
  Private _BorderStyle As BorderStyle = BorderStyle.None
  Public Property BorderColor() As Color
    Get
      Return _BorderColor
    End Get
    Set(ByVal Value As Color)
      _BorderColor = Value
    End Set
  End Property
  Private _BorderColor As Color = Styles.Colors.DefaultBorderColor

#End Region

#Region " Control Constructor "

  Public Sub New()
    ' just to set a nice default
    ' cursor as well as the backcolor
    Cursor = Windows.Forms.Cursors.Default

    BackColor = Color.Transparent

    ' Resizing repaints the whole control, so the border follows the new edges.
    SetStyle(ControlStyles.ResizeRedraw, True)
    SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    SetStyle(ControlStyles.UserPaint, True)
    ' Background and border are painted in one pass with double buffering, which limits flicker.
    SetStyle(ControlStyles.AllPaintingInWmPaint, True)
    UpdateStyles()

  End Sub

#End Region

#Region " Paint Routines "

  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    MyBase.OnPaint(e)

    ' ***************************************
    ' * DRAW OUTSIDE BORDER
    ' ***************************************
    If BorderStyle <> BorderStyle.None Then

      Select Case BorderStyle
        Case BorderStyle.FixedSingle

          ' The border is drawn on the outermost pixels inside the client area.
          ControlPaint.DrawBorder( _
                  e.Graphics, _
                  ClientRectangle, _
                  BorderColor, _
                  ButtonBorderStyle.Solid)

        Case BorderStyle.Fixed3D

          ControlPaint.DrawBorder( _
                  e.Graphics, _
                  ClientRectangle, _
                  BorderColor, _
                  ButtonBorderStyle.Outset)

      End Select
    End If

  End Sub

#End Region


End Class

' Extends the standard flow layout panel so it draws a border of its own after the normal
' painting. The constructor makes the background transparent and turns on user painting with
' double buffering. On each paint, OnPaint reads BorderStyle and BorderColor to decide whether to
' draw the border and how.
Option Strict On
#Region "Imports"

Imports DraroTro.Library
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

#End Region

<ToolboxBitmap(GetType(FlowLayoutPanel), "FlowLayoutPanel.bmp"), System.Runtime.InteropServices.ComVisible(True)> _
Public Class FlowLayoutPanel

    Inherits System.Windows.Forms.FlowLayoutPanel

#Region "Constructor"
    '-------------------------------------------------

    Public Sub New()

        MyBase.New()

        BackColor = Color.Transparent

        ' ResizeRedraw repaints the whole client area on resize, so the border follows the new
        ' edges.
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' The styles set above only take effect once UpdateStyles is called.
        UpdateStyles()  'very important 

    End Sub

#End Region

#Region "Public Properties"


    Private _BorderStyle As BorderStyle = System.Windows.Forms.BorderStyle.None
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property BorderStyle As BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            _BorderStyle = value
        End Set
    End Property

    Private _BorderColor As Color = Styles.Colors.DefaultBorderColor
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property BorderColor As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
        End Set
    End Property

#End Region

#Region "Drawing Components"
    '---------------------------
    Protected Overloads Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        MyBase.OnPaint(e)

        ' With no border style the panel draws nothing beyond the base painting.
        If BorderStyle = System.Windows.Forms.BorderStyle.None Then Return

        Select Case BorderStyle

            Case System.Windows.Forms.BorderStyle.FixedSingle
                ' The border is drawn along ClientRectangle in BorderColor, as a solid line here
                ' and as an outset edge in the Fixed3D case.
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, BorderColor, ButtonBorderStyle.Solid)
            Case System.Windows.Forms.BorderStyle.Fixed3D
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, BorderColor, ButtonBorderStyle.Outset)

        End Select

    End Sub


#End Region


End Class

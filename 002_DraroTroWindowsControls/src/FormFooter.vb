' A footer panel built on the custom FlowLayoutPanel, with a default cursor and a 10-point font.
' Any plain Button added to it is given a smaller 8-point font.
Imports DraroTro.Library
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports DraroTro
Imports DraroTro.SharedControls
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Runtime.InteropServices

<ToolboxBitmap(GetType(FormFooter), "FormFooter.bmp"), System.Runtime.InteropServices.ComVisible(True)> _
Public Class FormFooter

    Inherits FlowLayoutPanel

    Public Sub New()

        MyBase.New()

        DoubleBuffered = True

        Cursor = Cursors.Default

        Font = New Font(Font.Name, 10, FontStyle.Regular)

    End Sub

#Region "Overrides"
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)

        MyBase.OnControlAdded(e)

        ' The type test is exact, so classes derived from Button keep their own font.
        If e.Control.GetType Is GetType(Button) Then
            e.Control.Font = New Font(Font.Name, 8, FontStyle.Regular)
        End If

    End Sub

#End Region

End Class

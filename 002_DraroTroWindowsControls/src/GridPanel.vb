' An empty class exposed to COM, with its own toolbox bitmap.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

<ToolboxBitmap(GetType(GridPanel), "GridPanel.bmp"), System.Runtime.InteropServices.ComVisible(True)> _
Public Class GridPanel

End Class

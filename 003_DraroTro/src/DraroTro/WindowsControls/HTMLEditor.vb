' Wraps a DHTML edit control (Web1) in a WYSIWYG HTML editor with a toolbar, a context menu and a
' source-code view. Toolbar clicks arrive in one handler. For a text selection it runs an MSHTML
' editing command; for a selected element it writes an inline style through GetStyle and SetStyle.
' Key, mouse and toolbar events restart a 200 ms timer whose tick refreshes button and menu states
' from the current selection. Loading goes through LoadHtml, which resets to a blank page before
' writing the new markup. DocumentComplete then reapplies the stored style sheet text and records
' the baseline that HasChanges compares against. The design and code views share one document:
' ShowCode writes generated markup into the text box, and ShowDesign writes it back only when it
' was edited.
#Region "Imports"

Imports DraroTro.Library
Imports System.IO

Imports mshtml

Imports DHTMLEDLib
Imports DraroTro.Components
Imports DraroTro.Library.Globals

Imports Microsoft.Win32


#End Region

Namespace DraroTro.WindowsControls
''' <summary>
''' Keeps little document state of its own beyond the change baseline, the style sheet text and the
''' view flags. Everything else is read live from Web1, mostly through HtmlDocument, which yields
''' Nothing when the DOM cannot be reached.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(HTMLEditor), "HtmlEditor.bmp")> _
Public Class HTMLEditor

    ''' <summary>
    ''' Reduced form of the MSHTML selection type string. It decides whether formatting goes through
    ''' document commands (Text) or through inline styles on the selected element (Control).
    ''' </summary>
    Public Enum SelectionType
        Text
        Control
        Unknown
    End Enum

    ''' <summary>
    ''' Names the inline style properties that GetStyle and SetStyle can reach, each through its own
    ''' Select case. The numbers serve only as keys and skip 31 and 55.
    ''' </summary>
    Public Enum Style
        display = 1
        backgroundColor = 2
        backgroundImage = 3
        backgroundPosition = 4
        backgroundPositionX = 5
        backgroundPositionY = 6
        backgroundRepeat = 7
        border = 8
        borderBottom = 9
        borderBottomColor = 10
        borderBottomStyle = 11
        borderBottomWidth = 12
        borderColor = 13
        borderLeft = 14
        borderLeftColor = 15
        borderLeftStyle = 16
        borderLeftWidth = 17
        borderRight = 18
        borderRightColor = 19
        borderRightStyle = 20
        borderRightWidth = 21
        borderStyle = 22
        borderTop = 23
        borderTopColor = 24
        borderTopStyle = 25
        borderTopWidth = 26
        borderWidth = 27
        clear = 28
        clip = 29
        color = 30
        cssText = 32
        cursor = 33
        filter = 34
        font = 35
        fontFamily = 36
        fontSize = 37
        fontStyle = 38
        fontVariant = 39
        fontWeight = 40
        getAttribute = 41
        height = 42
        left = 43
        letterSpacing = 44
        lineHeight = 45
        listStyle = 46
        listStyleImage = 47
        listStylePosition = 48
        listStyleType = 49
        margin = 50
        marginBottom = 51
        marginLeft = 52
        marginRight = 53
        marginTop = 54
        overflow = 56
        padding = 57
        paddingBottom = 58
        paddingLeft = 59
        paddingRight = 60
        paddingTop = 61
        pageBreakAfter = 62
        pageBreakBefore = 63
        posHeight = 64
        position = 65
        posLeft = 66
        posTop = 67
        posWidth = 68
        textAlign = 69
        textDecoration = 70
        textDecorationLineThrough = 71
        textDecorationNone = 72
        textDecorationOverline = 73
        textDecorationUnderline = 74
        textIndent = 75
        textTransform = 76
        top = 77
        verticalAlign = 78
        visibility = 79
        whiteSpace = 80
        width = 81
        wordSpacing = 82
        zIndex = 83
        background = 84
    End Enum

    ''' <summary>
    ''' Raised for each mouse move inside Web1. It carries a MouseEventArgs with coordinates
    ''' relative to Web1 and no buttons, plus the element under those coordinates, which can be
    ''' Nothing when no element is there.
    ''' </summary>
    Public Event MouseMove(ByVal e As MouseEventArgs, ByVal element As IHTMLElement)
    ''' <summary>
    ''' Carries only the element under the pointer and is raised just before MouseMove for the same
    ''' move.
    ''' </summary>
    Public Event MouseMove2(ByVal element As IHTMLElement)

    Private _dock As DockStyle
    ''' <summary>
    ''' Blank XHTML 1.1 page with an empty body. It is both the starting document of NewDocument and
    ''' the page LoadHtml writes before every load.
    ''' </summary>
    Private _newHTML As String = "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" ""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd""><html xmlns=""http://www.w3.org/1999/xhtml"" ><head><title>Untitled Page</title></head><body></body></html>"
    Private _navigated As Boolean
    ''' <summary>
    ''' Baseline for HasChanges, taken from Web1.DocumentHTML at the end of each load and again by
    ''' ClearChanges.
    ''' </summary>
    Private _originalHtml As String
    ''' <summary>
    ''' Set only by NewDocument so that the first DocumentComplete of a new blank page triggers a
    ''' toolbar refresh; LoadHtml clears it.
    ''' </summary>
    Private _isNewDocument As Boolean
    ''' <summary>
    ''' True once the source text box has changed since ShowCode last filled it; ShowDesign pushes
    ''' the text back into Web1 only while this is True.
    ''' </summary>
    Private _manualCodeChanged As Boolean
    Private _toolImages As HtmlToolImages
    Private _insertPoint As Integer = -1

    ''' <summary>
    ''' One-shot debounce timer: SelectionChanged restarts it and its Tick runs SelectionChangedSub
    ''' once, then stops it.
    ''' </summary>
    Private WithEvents _timer As Timer

    Private _Table As IHTMLTable

    Public Sub New()

        InitializeComponent()
        ' Created with this control and True; its effect lives in LicenseMonitor.
        Dim m As New LicenseMonitor(Me, True)

        Me.Cursor = Cursors.Default
        Me.DoubleBuffered = False

        ' The toolbar must be filled before CheckButton at the end of the constructor, because
        ' CheckButton finds buttons by name and silently does nothing when a name is missing.
        AddButtons()

        ' Applies the default style sheet and the blank page; the button refresh for it waits
        ' until Web1 raises DocumentComplete.
        NewDocument()

        _toolImages = New HtmlToolImages()

        Me.AllowDrop = True

        CutToolStripMenuItem.Image = _toolImages.GetIcon(HtmlToolImages.eIconName.cut)
        CopyToolStripMenuItem.Image = _toolImages.GetIcon(HtmlToolImages.eIconName.copy)
        PasteToolStripMenuItem.Image = _toolImages.GetIcon(HtmlToolImages.eIconName.paste)
        InsertFieldToolStripMenuItem.Image = My.Resources.Field16
        AddImageToolStripMenuItem.Image = _toolImages.GetIcon(HtmlToolImages.eIconName.image)

        AbsolutePositioningToolStripMenuItem.Image = _toolImages.GetIcon(HtmlToolImages.eIconName.absolute)
        TablePropertiesToolStripMenuItem.Image = _toolImages.GetIcon(HtmlToolImages.eIconName.tableproperties)
        StyleToolStripMenuItem1.Image = _toolImages.GetIcon(HtmlToolImages.eIconName.styles)

        ' Starts in design view, so the "form" button is shown checked to match the state the
        ' "form" case of the toolbar handler sets.
        CheckButton("form", True)

        ' The timer stays disabled until the first SelectionChanged call. 200 ms is the quiet time
        ' after the last key, mouse or toolbar event before the toolbar is refreshed.
        _timer = New Timer
        _timer.Interval = 200
        _timer.Enabled = False

    End Sub

    Friend Property Table() As IHTMLTable
        Get
            Return _Table
        End Get
        Set(ByVal value As IHTMLTable)
            _Table = value
        End Set
    End Property

    ''' <summary>
    ''' Any exception from Web1.DOM becomes Nothing. SelectionChangedSub and SetStyleSheetSub test
    ''' for Nothing, while most other callers use the result inside Try blocks that swallow the
    ''' resulting failure.
    ''' </summary>
    Public ReadOnly Property HtmlDocument() As IHTMLDocument2
        Get
            Try
                Return Web1.DOM
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Compares Web1.DocumentHTML, not GetHTML, against the baseline. It is False straight after a
    ''' load or after ClearChanges, and True after any edit that changes the markup the control
    ''' reports.
    ''' </summary>
    Public ReadOnly Property HasChanges() As Boolean
        Get
            Return (Web1.DocumentHTML <> _originalHtml)
        End Get
    End Property

    ''' <summary>
    ''' Hidden from designer serialization, so the document is never written into form designer
    ''' code. The setter passes the current CssText to LoadHtml so the loaded page keeps its style
    ''' sheet; LoadHtml would otherwise store its default empty string.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Html() As String
        Get
            Return GetHTML()
        End Get
        Set(ByVal value As String)
            LoadHtml(value, Me.CssText)
        End Set
    End Property

    ''' <summary>
    ''' Last style sheet text given to the editor; DocumentComplete applies it again to every newly
    ''' loaded page.
    ''' </summary>
    Private _CssText As String
    <System.ComponentModel.Description("The css style sheet text of the current document")> _
    Public Property CssText() As String
        Get
            Return _CssText
        End Get
        Set(ByVal value As String)
            ' Stored first so later loads reapply it, then applied to the page that is open now.
            _CssText = value
            SetStyleSheetSub(value)
        End Set
    End Property

#Region "Web Browser"


    ''' <summary>
    ''' Runs after each load. The stored style sheet is applied, then the HasChanges baseline is
    ''' taken from what the control reports.
    ''' </summary>
    Private Sub Web1_DocumentComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Web1.DocumentComplete
        ' The style sheet is applied before the baseline is read, so the baseline matches the
        ' document as it stands once loading has finished.
        SetStyleSheet(CssText)
        _originalHtml = Web1.DocumentHTML

        ' The flag is cleared here so later loads of the same control do not refresh again unless
        ' NewDocument sets it once more.
        If _isNewDocument Then
            _isNewDocument = False
            SelectionChanged()
        End If
    End Sub

    ''' <summary>
    ''' The context-menu Cut, Copy, Paste and Delete items use the edit control's own command IDs
    ''' rather than document execCommand. Any exception is swallowed, so an unavailable command just
    ''' does nothing.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        Try
            Web1.ExecCommand(DHTMLEditCmdId.DECMD_CUT)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            Web1.ExecCommand(DHTMLEditCmdId.DECMD_COPY)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Try
            Web1.ExecCommand(DHTMLEditCmdId.DECMD_PASTE)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            Web1.ExecCommand(DHTMLEditCmdId.DECMD_DELETE)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddImageToolStripMenuItem.Click

        Try
            ' With showUI True, MSHTML asks for the image itself. This differs from the toolbar
            ' image button, which opens frmInsertImage.
            HtmlDocument.execCommand("InsertImage", True, "")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Key up and mouse up only restart the debounce timer. Typing several keys quickly therefore
    ''' gives one refresh, 200 ms after the last key.
    ''' </summary>
    Private Sub Web1_onkeyup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Web1.onkeyup
        SelectionChanged()
    End Sub

    Private Sub Web1_onmousemove(ByVal sender As Object, ByVal e As System.EventArgs) Handles Web1.onmousemove

        ' MousePosition is in screen coordinates, so it is converted to Web1's client area before
        ' hit testing.
        Dim p As Point = Web1.PointToClient(MousePosition)
        Dim x As Integer = p.X
        Dim y As Integer = p.Y

        Dim m As New MouseEventArgs(MouseButtons.None, 0, x, y, 0)
        ' elementFromPoint hit-tests the document view at the client point; it can return Nothing,
        ' and that value is passed on unchanged.
        Dim e2 As IHTMLElement = Web1.DOM.elementFromPoint(x, y)

        RaiseEvent MouseMove2(e2)
        RaiseEvent MouseMove(m, e2)

    End Sub

    Private Sub Web1_onmouseup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Web1.onmouseup
        SelectionChanged()
    End Sub

    Private Sub txtSource_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSource.TextChanged
        ' Fires on every change, including the assignment ShowCode makes itself; ShowCode resets
        ' the flag afterwards for that reason.
        _manualCodeChanged = True
    End Sub

#End Region

    ''' <summary>
    ''' Single dispatcher for all toolbar buttons and combo boxes; Value carries the combo text for
    ''' font and fontsize. Formatting cases branch on the selection: a text selection uses document
    ''' commands, while a control selection edits the selected element's inline style through
    ''' SetStyle.
    ''' </summary>
    Private Sub CToolStrip1_ButtonClick(ByVal Button As DraroTro.WindowsControls.HtmlToolImages.eIconName, ByVal Value As Object) Handles CToolStrip1.ButtonClick

        ' One Try wraps every case, so any failure, for example when no document or no element is
        ' available, ends the case quietly and still reaches the refresh below.
        Try

            Select Case Button

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.form
                    ' Only one of the two view buttons is ever shown checked.
                    CheckButton("html", False)
                    CheckButton("form", True)

                    ShowDesign()

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.html
                    CheckButton("html", True)
                    CheckButton("form", False)
                    ShowCode()

                    'File -------------------------------------------------------------------

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.undo
                    ' Undo and redo act on MSHTML's own history of editing commands.
                    HtmlDocument.execCommand("undo", False, "")
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.redo
                    HtmlDocument.execCommand("redo", False, "")

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.styles

                    ' The chosen file replaces the whole stored style sheet through
                    ' LoadStyleSheetFromFile; cancelling the dialog changes nothing.
                    Dim o As New OpenFileDialog
                    o.Title = "Select a CSS style sheet"
                    o.Filter = "Style Sheets|*.css;"

                    If o.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        LoadStyleSheetFromFile(o.FileName)
                    End If

                    'Edit -------------------------------------------------------------------

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.copy
                    HtmlDocument.execCommand("copy", False, "")
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.cut
                    HtmlDocument.execCommand("cut", False, "")
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.paste
                    ' The clipboard data object is passed as the command value, unlike the Cut and
                    ' Copy cases, which pass an empty string.
                    HtmlDocument.execCommand("paste", False, Global.My.Computer.Clipboard.GetDataObject)

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.bold
                    If GetSelectionType() = SelectionType.Text Then
                        HtmlDocument.execCommand("bold", False, "")
                    Else
                        ' SetStyle toggles by default: if fontWeight already reads "bold", the
                        ' comparison matches "Bold" case-insensitively and the style is cleared to
                        ' an empty string instead.
                        SetStyle(GetSelectedElement, Style.fontWeight, "Bold")
                    End If

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.italic
                    If GetSelectionType() = SelectionType.Text Then
                        HtmlDocument.execCommand("italic", False, "")
                    Else
                        SetStyle(GetSelectedElement, Style.fontStyle, "Italic")
                    End If

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.underline
                    If GetSelectionType() = SelectionType.Text Then
                        HtmlDocument.execCommand("underline", False, "")
                    Else
                        ' The value "True" toggles to "false" when the element already reads true,
                        ' so a second click turns the underline off.
                        SetStyle(GetSelectedElement, Style.textDecorationUnderline, "True")
                    End If

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.strikethru
                    If GetSelectionType() = SelectionType.Text Then
                        HtmlDocument.execCommand("strikethrough", False, "")
                    Else
                        SetStyle(GetSelectedElement, Style.textDecorationLineThrough, "True")
                    End If

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.leftaligned
                    If GetSelectionType() = SelectionType.Text Then
                        HtmlDocument.execCommand("JustifyLeft", False, "")
                    Else
                        SetStyle(GetSelectedElement, Style.textAlign, "Left")
                    End If

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.centered
                    If GetSelectionType() = SelectionType.Text Then
                        HtmlDocument.execCommand("JustifyCenter", False, "")
                    Else
                        SetStyle(GetSelectedElement, Style.textAlign, "Center")
                    End If
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.rightaligned
                    If GetSelectionType() = SelectionType.Text Then
                        HtmlDocument.execCommand("JustifyRight", False, "")
                    Else
                        SetStyle(GetSelectedElement, Style.textAlign, "Right")
                    End If
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.justified
                    If GetSelectionType() = SelectionType.text Then
                        HtmlDocument.execCommand("JustifyFull", False, "")
                    Else
                        SetStyle(GetSelectedElement, Style.textAlign, "Justify")
                    End If

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.decreaseindent
                    If GetSelectionType() = SelectionType.Text Then
                        HtmlDocument.execCommand("Outdent", False, "")
                    Else
                        ' Text-indent is read as, say, "20px", stripped to "20", converted to 20
                        ' and reduced to 10. If the read or the conversion fails, i stays 0, and a
                        ' result below zero is raised back to 0.
                        Dim i As Integer
                        Try
                            i = GetStyle(GetSelectedElement, Style.textIndent).ToString.Replace("px", "")
                            i = i - 10
                        Catch
                        End Try
                        If i < 0 Then i = 0
                        ' i is passed as a number while GetStyle returns a string with units, so
                        ' the toggle comparison in SetStyle does not match; "10" is not "20px".
                        SetStyle(GetSelectedElement, Style.textIndent, i)
                    End If

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.increaseindent
                    If GetSelectionType() = SelectionType.Text Then
                        HtmlDocument.execCommand("Indent", False, "")
                    Else
                        Dim i As Integer
                        Try
                            ' An empty or unparsable indent leaves i at 0. The first click then
                            ' sets 10, and each later click adds 10 more, for example 20px becomes
                            ' 30.
                            i = GetStyle(GetSelectedElement, Style.textIndent).ToString.Replace("px", "")
                        Catch
                        End Try
                        i = i + 10
                        SetStyle(GetSelectedElement, Style.textIndent, i)
                    End If

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.font
                    ' A blank combo entry does nothing. Exit Sub here and in the font and fontsize
                    ' cases also skips the SelectionChanged call at the end.
                    If Value.ToString = "" Then Exit Sub

                    If GetSelectionType() = SelectionType.Text Then
                        'current font matches?
                        If HtmlDocument.queryCommandValue("fontname").ToString.ToLower = Value.ToString.ToLower Then
                            Exit Sub
                        End If
                        HtmlDocument.execCommand("FontName", False, Value)
                    Else
                        Try
                            ' If the comparison throws, for example because Value is Nothing, the
                            ' Catch still applies the font.
                            If GetStyle(GetSelectedElement, Style.fontFamily).ToString.ToLower = Value.ToString.ToLower Then Exit Sub
                            SetStyle(GetSelectedElement, Style.fontFamily, Value)
                        Catch
                            SetStyle(GetSelectedElement, Style.fontFamily, Value)
                        End Try
                    End If
                    Exit Sub

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.fontsize
                    If Value.ToString = "" Then Exit Sub

                    If GetSelectionType() = SelectionType.Text Then
                        ' The selected text is wrapped in a new span whose font-size is the combo
                        ' value, and the span's markup is pasted over the selection. The span is
                        ' built from the plain text, so it holds only that text.
                        Dim s As String = GetSelectedText()
                        Dim span As HTMLSpanElement = HtmlDocument.createElement("span")
                        span.innerText = s
                        span.style.fontSize = Value
                        InsertHtml(span.outerHTML)
                    Else
                        Try
                            ' Sizes are compared without the px suffix: a stored "14px" against a
                            ' chosen "14" counts as equal and changes nothing.
                            If GetStyle(GetSelectedElement, Style.fontSize).ToString.Replace("px", "") = Value Then Exit Sub
                            SetStyle(GetSelectedElement, Style.fontSize, Value)
                        Catch
                            SetStyle(GetSelectedElement, Style.fontSize, Value)
                        End Try
                    End If
                    Exit Sub

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.highlight
                    ' Nothing changes when the colour dialog is cancelled; otherwise the chosen
                    ' colour is passed on as a #RRGGBB string from GetHex.
                    Dim c As New ColorDialog
                    If c.ShowDialog() = DialogResult.OK Then
                        If GetSelectionType() = SelectionType.Text Then
                            HtmlDocument.execCommand("BackColor", False, GetHex(c.Color))
                        Else
                            SetStyle(GetSelectedElement, Style.backgroundColor, GetHex(c.Color))
                        End If
                    End If

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.fontcolor
                    Dim c As New ColorDialog
                    If c.ShowDialog() = DialogResult.OK Then
                        If GetSelectionType() = SelectionType.Text Then
                            HtmlDocument.execCommand("ForeColor", False, GetHex(c.Color))
                        Else
                            SetStyle(GetSelectedElement, Style.color, GetHex(c.Color))
                        End If
                    End If


                    'tables -----------------------------------------------------------------
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.addtable
                    ' The table is built off-document and only its markup is pasted at the
                    ' selection, so the inserted table is a new element created from that markup.
                    Dim t As IHTMLTable = GetHtmlTable()
                    InsertHtml(CType(t, IHTMLElement).outerHTML)

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.addcolumntoleft
                    ' Row and column edits are edit-control commands that act on the table cell at
                    ' the current selection.
                    Web1.ExecCommand(DHTMLEditCmdId.DECMD_INSERTCOL)
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.addrowabove
                    Web1.ExecCommand(DHTMLEditCmdId.DECMD_INSERTROW)
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.removerow
                    Web1.ExecCommand(DHTMLEditCmdId.DECMD_DELETEROWS)
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.removecolumn
                    Web1.ExecCommand(DHTMLEditCmdId.DECMD_DELETECOLS)

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.mergecells
                    Web1.ExecCommand(DHTMLEditCmdId.DECMD_MERGECELLS)

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.absolute
                    ' The same command as the Absolute Positioning menu item; its on/off state is
                    ' shown through QueryStatus in SelectionChangedSub.
                    Web1.ExecCommand(DHTMLEditCmdId.DECMD_MAKE_ABSOLUTE)
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.bringtofront
                    Web1.ExecCommand(DHTMLEditCmdId.DECMD_BRING_FORWARD)
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.sendtoback
                    Web1.ExecCommand(DHTMLEditCmdId.DECMD_SEND_BACKWARD)



                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.image
                    InsertImage()
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.div
                    ' showUI is True, so MSHTML may show its own prompt for these insert commands.
                    HtmlDocument.execCommand("InsertFieldSet", True, "")

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.hr
                    HtmlDocument.execCommand("InsertHorizontalRule", True, "")

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.link
                    InsertLink()
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.removelink
                    HtmlDocument.execCommand("Unlink", False, "")

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.bulletlist
                    HtmlDocument.execCommand("InsertUnorderedList", False, "")
                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.numberlist
                    HtmlDocument.execCommand("InsertOrderedList", False, "")

                Case DraroTro.WindowsControls.HtmlToolImages.eIconName.print
                    ' Calls the public Print method, which shows MSHTML's print dialog.
                    Print()

            End Select

        Catch
        End Try

        ' Reached after every case that does not exit early, including ones that failed, so the
        ' toolbar state follows whatever the click changed.
        SelectionChanged()

    End Sub

    Private Sub TablePropertiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TablePropertiesToolStripMenuItem.Click
        ' Receives the selected element. SelectionChangedSub enables this item only when that
        ' element's tag is table.
        Dim t As New frmTableProps(Me, GetSelectedElement)
        t.ShowDialog()
    End Sub

    Private Sub StyleToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StyleToolStripMenuItem1.Click
        ' With no element selected, the style dialog edits the body element instead.
        If GetSelectedElement() Is Nothing Then
            Dim f As New frmStyles(Me, HtmlDocument.body)
            f.ShowDialog()
        Else
            Dim f As New frmStyles(Me, GetSelectedElement)
            f.ShowDialog()
        End If
    End Sub

    Private Sub AbsolutePositioningToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbsolutePositioningToolStripMenuItem.Click
        Try
            Web1.ExecCommand(DHTMLEditCmdId.DECMD_MAKE_ABSOLUTE)
        Catch ex As Exception
        End Try
    End Sub

#Region "SelectionChanged"

    ''' <summary>
    ''' The refresh runs once per burst of events, and disabling the timer afterwards makes it
    ''' one-shot until SelectionChanged starts it again.
    ''' </summary>
    Private Sub _timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _timer.Tick
        SelectionChangedSub()
        _timer.Enabled = False
    End Sub

    Private Sub Web1_ShowContextMenu(ByVal sender As Object, ByVal e As AxDHTMLEDLib._DHTMLEditEvents_ShowContextMenuEvent) Handles Web1.ShowContextMenu
        ' Shows Web1's own ContextMenuStrip at the position supplied with the event, in Web1's
        ' coordinates.
        Web1.ContextMenuStrip.Show(Web1, e.xPos, e.yPos)
    End Sub

#End Region

    ''' <summary>
    ''' Shows the row and column dialog modally, then builds a table element in the current document
    ''' with fixed attributes: width 100%, height 400, border 1, cell padding 3 and no cell spacing.
    ''' </summary>
    Private Function GetHtmlTable() As IHTMLTable
        Dim t As IHTMLTable = HtmlDocument.createElement("table")

        Dim d As New frmCells
        d.StartPosition = FormStartPosition.CenterParent
        d.TopLevel = True
        d.ShowDialog(Me)
        ' Properties are read after ShowDialog returns and before Close, while the dialog object
        ' is still usable.
        Dim p As TableProperties = d.ReturnTableProperties()
        d.Close()

        t.width = "100%"
        t.height = "400"
        t.border = 1
        t.cellPadding = 3
        t.cellSpacing = 0

        ' Rows and columns count from 1, so 3 rows and 2 columns give 3 insertRow calls with 2
        ' insertCell calls each, 6 cells in all. A zero count gives no rows or no cells.
        For i As Integer = 1 To p.Rows
            Dim r As IHTMLTableRow = t.insertRow()

            For j As Integer = 1 To p.Cols
                r.insertCell()
            Next
        Next

        Return t

    End Function

    ''' <summary>
    ''' Formats a colour as #RRGGBB, padding each channel to two hex digits. For example, R 255, G
    ''' 8, B 0 gives "FF", "08" and "00", so the result is "#FF0800". Any error jumps to L0 and the
    ''' function returns Nothing.
    ''' </summary>
    Private Function GetHex(ByVal C As System.Drawing.Color) As String
        On Error GoTo L0
        Dim R As Byte = C.R
        Dim G As Byte = C.G
        Dim B As Byte = C.B

        Dim sR, sG, sB
        sR = Hex(R)
        If Len(sR) < 2 Then sR = "0" & sR
        sG = Hex(G)
        If Len(sG) < 2 Then sG = "0" & sG
        sB = Hex(B)
        If Len(sB) < 2 Then sB = "0" & sB

        GetHex = "#" & sR & sG & sB
L0:
        Exit Function
    End Function

#Region "ShowCode / Design"

    ''' <summary>
    ''' Source is regenerated from the live document each time the code view is opened; only
    ''' edits made after that count as changed code.
    ''' </summary>
    Private Sub ShowCode()
        ' Shows Panel1 with the source box and hides Panel2 with the editor.
        SplitH.Panel1Collapsed = False
        SplitH.Panel2Collapsed = True
        ' Source text is taken from GetHTML, the html element's outerHTML, rather than from
        ' DocumentHTML.
        txtSource.Text = GetHTML()
        ' Must come after the assignment above, because setting txtSource.Text fires TextChanged,
        ' which sets the flag to True.
        _manualCodeChanged = False
    End Sub

    Private Sub ShowDesign()
        SplitH.Panel1Collapsed = True
        SplitH.Panel2Collapsed = False
        ' Unedited source is not written back, so switching views without typing keeps the live
        ' document and its undo history.
        If _manualCodeChanged Then
            Web1.DocumentHTML = txtSource.Text
            _manualCodeChanged = False
        End If
    End Sub

#End Region

#Region "Form Controls"

    ''' <summary>
    ''' Finds a toolbar item by its key name. A missing name or a non-button item raises an
    ''' exception that is swallowed, so the call then has no effect.
    ''' </summary>
    Private Sub EnableButton(ByVal Button As String, ByVal Value As Boolean)
        Try
            Dim b As ToolStripButton = CToolStrip1.Items(Button)
            b.Enabled = Value
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Value often comes straight from queryCommandValue as an Object and is converted to Boolean
    ''' on assignment. A conversion or lookup failure is swallowed.
    ''' </summary>
    Private Sub CheckButton(ByVal Button As String, ByVal Value As Boolean)
        Try
            Dim b As ToolStripButton = CToolStrip1.Items(Button)
            b.Checked = Value
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the combo's text between EnableEvent(False) and EnableEvent(True) calls on the
    ''' ToolstripFontComboBox. A missing combo or a failing cast leaves everything unchanged.
    ''' </summary>
    Private Sub SetComboValue(ByVal ComboBox As String, ByVal Value As Object)
        Try
            Dim c As ToolstripFontComboBox = CToolStrip1.Items(ComboBox)
            Dim cb As Windows.Forms.ComboBox = c.ComboBox
            c.EnableEvent(False)
            cb.Text = Value
            c.EnableEvent(True)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "SelectionChanged"

    ''' <summary>
    ''' Restarting the timer instead of refreshing at once debounces the refresh. For events at 0,
    ''' 120 and 250 ms, the refresh runs once at about 450 ms.
    ''' </summary>
    Private Sub SelectionChanged()
        _timer.Enabled = False
        _timer.Enabled = True
    End Sub

    Private Sub SelectionChangedSub()

        ' No document means no selection to read, so the toolbar keeps its previous state.
        If HtmlDocument Is Nothing Then Exit Sub

        Select Case GetSelectionType()

            Case SelectionType.Text

                ' Cut and copy are enabled only when some text is selected; each GetSelectedText
                ' call reads the selection afresh.
                EnableButton("cut", GetSelectedText() <> "")
                EnableButton("copy", GetSelectedText() <> "")

                Me.CutToolStripMenuItem.Enabled = GetSelectedText() <> ""
                CopyToolStripMenuItem.Enabled = GetSelectedText() <> ""
                DeleteToolStripMenuItem.Enabled = GetSelectedText() <> ""

                ' Insert Field and Style are enabled only for a bare caret, that is, an empty text
                ' selection.
                InsertFieldToolStripMenuItem.Enabled = GetSelectedText() = ""

                AbsolutePositioningToolStripMenuItem.Enabled = False
                TablePropertiesToolStripMenuItem.Enabled = False
                StyleToolStripMenuItem1.Enabled = GetSelectedText() = ""

                ' Toggle buttons mirror the state MSHTML reports at the selection for each
                ' formatting command.
                CheckButton("bold", HtmlDocument.queryCommandValue("bold"))
                CheckButton("italic", HtmlDocument.queryCommandValue("italic"))
                CheckButton("strikethru", HtmlDocument.queryCommandValue("strikethrough"))
                CheckButton("underline", HtmlDocument.queryCommandValue("underline"))

                CheckButton("leftaligned", HtmlDocument.queryCommandValue("justifyleft"))
                CheckButton("rightaligned", HtmlDocument.queryCommandValue("justifyright"))
                CheckButton("centered", HtmlDocument.queryCommandValue("justifycenter"))
                CheckButton("justified", HtmlDocument.queryCommandValue("justifyfull"))

                SetComboValue("font", HtmlDocument.queryCommandValue("fontname"))
                ' Text selections never show a size, because no size is queried for them and the
                ' combo is cleared.
                SetComboValue("fontsize", "")

                ' The Absolute button is checked only when the edit control reports the command as
                ' latched, meaning positioning is on.
                CheckButton("absolute", Web1.QueryStatus(DHTMLEDLib.DHTMLEDITCMDID.DECMD_MAKE_ABSOLUTE) = DHTMLEDLib.DHTMLEDITCMDF.DECMDF_LATCHED)

                CheckButton("bulletlist", HtmlDocument.queryCommandValue("insertunorderedlist"))
                CheckButton("numberlist", HtmlDocument.queryCommandValue("insertorderedlist"))

            ' For a selected element, the buttons mirror its inline style. Each read has its own
            ' Try, so one failing property only unchecks its own button.
            Case SelectionType.Control

                EnableButton("cut", True)
                EnableButton("copy", True)

                Try
                    CheckButton("bold", GetStyle(GetSelectedElement, Style.fontWeight).ToString.ToLower = "bold")
                Catch ex As Exception
                    CheckButton("bold", False)
                End Try

                Try
                    CheckButton("italic", GetStyle(GetSelectedElement, Style.fontStyle).ToString.ToLower = "italic")
                Catch ex As Exception
                    CheckButton("italic", False)
                End Try

                Try
                    ' Compared with True, so only a value that converts to True checks the button,
                    ' and a failed conversion unchecks it.
                    CheckButton("strikethru", GetStyle(GetSelectedElement, Style.textDecorationLineThrough) = True)
                Catch ex As Exception
                    CheckButton("strikethru", False)
                End Try

                Try
                    CheckButton("underline", GetStyle(GetSelectedElement, Style.textDecorationUnderline) = True)
                Catch ex As Exception
                    CheckButton("underline", False)
                End Try

                Try
                    CheckButton("leftaligned", GetStyle(GetSelectedElement, Style.textAlign).ToString.ToLower = "left")
                Catch ex As Exception
                    CheckButton("leftaligned", False)
                End Try

                Try
                    CheckButton("justified", GetStyle(GetSelectedElement, Style.textAlign).ToString.ToLower = "justify")
                Catch ex As Exception
                    CheckButton("justified", False)
                End Try
                Try
                    CheckButton("rightaligned", GetStyle(GetSelectedElement, Style.textAlign).ToString.ToLower = "right")
                Catch ex As Exception
                    CheckButton("rightaligned", False)
                End Try
                Try
                    CheckButton("centered", GetStyle(GetSelectedElement, Style.textAlign).ToString.ToLower = "center")
                Catch ex As Exception
                    CheckButton("centered", False)
                End Try

                Try
                    SetComboValue("font", GetStyle(GetSelectedElement, Style.fontFamily).ToString)
                Catch ex As Exception
                End Try
                Try
                    ' Sizes are shown without the px suffix, so "14px" appears as "14" in the
                    ' combo.
                    SetComboValue("fontsize", GetStyle(GetSelectedElement, Style.fontSize).ToString.Replace("px", ""))
                Catch ex As Exception
                    SetComboValue("fontsize", "")
                End Try

                CheckButton("absolute", Web1.QueryStatus(DHTMLEDLib.DHTMLEDITCMDID.DECMD_MAKE_ABSOLUTE) = DHTMLEDLib.DHTMLEDITCMDF.DECMDF_LATCHED)

                CheckButton("bulletlist", HtmlDocument.queryCommandValue("insertunorderedlist"))
                CheckButton("numberlist", HtmlDocument.queryCommandValue("insertorderedlist"))

                CutToolStripMenuItem.Enabled = True
                CopyToolStripMenuItem.Enabled = True
                DeleteToolStripMenuItem.Enabled = True
                ' Table properties make sense only for a selected table element; the tag
                ' comparison is case-insensitive.
                TablePropertiesToolStripMenuItem.Enabled = GetSelectedElement.tagName.ToLower = "table"
                StyleToolStripMenuItem1.Enabled = True
                AbsolutePositioningToolStripMenuItem.Enabled = True

            ' No usable selection: cutting, copying, deleting and element commands are all
            ' disabled.
            Case SelectionType.Unknown

                EnableButton("cut", False)
                EnableButton("copy", False)

                CutToolStripMenuItem.Enabled = False
                CopyToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
                AbsolutePositioningToolStripMenuItem.Enabled = False
                TablePropertiesToolStripMenuItem.Enabled = False
                StyleToolStripMenuItem1.Enabled = False

        End Select

    End Sub

#End Region

#Region "Image, Link"

    ''' <summary>
    ''' The dialog receives this editor and does the insertion itself; it is shown modally, centred
    ''' on this control.
    ''' </summary>
    Private Sub InsertImage()
        Dim p As New frmInsertImage(Me)
        p.StartPosition = FormStartPosition.CenterParent
        p.ShowDialog(Me)
    End Sub

    Private Sub InsertLink()
        Dim p As New frmInsertLink(Me)
        p.StartPosition = FormStartPosition.CenterParent
        p.ShowDialog(Me)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' After this, HasChanges reports False until the markup changes again.
    ''' </summary>
    Public Sub ClearChanges()
        _originalHtml = Web1.DocumentHTML
    End Sub

    ''' <summary>
    ''' Selects this control first and then moves keyboard focus into Web1.
    ''' </summary>
    Public Sub FocusBody()
        Me.Select()
        Web1.Focus()
    End Sub

    ''' <summary>
    ''' Selecting all guarantees a text selection, so GetSelectedTextRange returns a range, which is
    ''' then moved to the given point.
    ''' </summary>
    Public Sub SetCursorPosition(ByVal x As Integer, ByVal y As Integer)

        Web1.ExecCommand(DHTMLEDLib.DHTMLEDITCMDID.DECMD_SELECTALL)
        Dim tr As IHTMLTxtRange = GetSelectedTextRange()

        Dim myTextRange As IHTMLTextRangeMetrics = CType(tr, IHTMLTextRangeMetrics)
        Dim myPoint As New Point(myTextRange.boundingLeft, myTextRange.boundingTop)
        tr.moveToPoint(x, y)

    End Sub

    ''' <summary>
    ''' Pastes the markup over the current selection's range; any failure, such as a missing
    ''' document, is swallowed and nothing is inserted.
    ''' </summary>
    Public Sub InsertHtml(ByVal Html As String)
        Try
            HtmlDocument.selection.createRange.pasteHTML(Html)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The default style sheet is stored before the blank page is written so that DocumentComplete
    ''' applies it; the flag then triggers the first toolbar refresh.
    ''' </summary>
    Public Sub NewDocument()
        CssText = My.Resources.defaultstyle
        Web1.DocumentHTML = _newHTML
        _isNewDocument = True 'If _isNewDocument, then SelectionChanged when finished Loading
    End Sub

    ''' <summary>
    ''' CssText is set first, which also applies it to the page that is open now, and
    ''' DocumentComplete reapplies it to the new page. The flag is cleared so a load does not
    ''' trigger the new-document refresh.
    ''' </summary>
    Public Sub LoadHtml(ByVal HTML As String, Optional ByVal CssText As String = "")
        Me.CssText = CssText
        'must reset document 1st
        Web1.DocumentHTML = _newHTML
        _isNewDocument = False
        Web1.DocumentHTML = HTML
    End Sub

    Public Sub LoadDocumentFromFile(ByVal fileName As String)

        Dim html As String = ""

        Try

            ' The extension is lowercased, so ".HTML" is accepted. Any extension other than .htm,
            ' .html and .doc leaves html empty, and an empty document is loaded.
            Dim fileExt As String = Path.GetExtension(fileName).ToLower()

            If fileExt = ".htm" OrElse fileExt = ".html" Then

                html = File.ReadAllText(fileName)

            ElseIf fileExt = ".doc" Then

                ' For .doc files the markup comes from Word.ConvertDocumentToHtml, and an
                ' exception is thrown first when Word.WordIsInstalled returns False.
                If Not Word.WordIsInstalled() Then Throw New Exception("Microsoft Word is not installed")
                html = Word.ConvertDocumentToHtml(fileName)

            End If

        Catch ex As Exception
            ' Every read or conversion error is rethrown with a fixed prefix; the document is not
            ' touched in that case.
            Throw New Exception("Error importing template. Details: " & ex.Message)
        End Try

        ' No style sheet argument is passed, so CssText becomes the default empty string for
        ' imported files.
        LoadHtml(html)

    End Sub

    ''' <summary>
    ''' With showUI True, MSHTML shows its print dialog before printing.
    ''' </summary>
    Public Sub Print()
        HtmlDocument.execCommand("Print", True, 0)
    End Sub

    ''' <summary>
    ''' Reads the whole file, applies it, then stores it in CssText, whose setter applies the same
    ''' text once more. On a read error, a message box is shown and CssText keeps its old value.
    ''' </summary>
    Public Sub LoadStyleSheetFromFile(ByVal fileName As String)

        Try
            Dim cssContent As String = File.ReadAllText(fileName)
            SetStyleSheetSub(cssContent)
            CssText = cssContent
        Catch ex As Exception
            My.Functions.MessageBox("Error loading style sheet", MessageForm.eMessageBoxType.Error)
        End Try


    End Sub

#End Region

#Region "Style"

    ''' <summary>
    ''' Used by DocumentComplete so that a failure while applying the style sheet is reported in a
    ''' message box instead of escaping the event handler.
    ''' </summary>
    Private Sub SetStyleSheet(ByVal cssContent As String)
        Try
            SetStyleSheetSub(cssContent)
        Catch ex As Exception
            My.Functions.MessageBox("Error loading style sheet", MessageForm.eMessageBoxType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the whole text of the document's first style sheet. When the document has none, a
    ''' new empty one is created first. An assignment error is swallowed, and nothing happens when
    ''' no document is loaded.
    ''' </summary>
    Private Sub SetStyleSheetSub(ByVal css As String)

        If Not HtmlDocument Is Nothing Then

            Dim ss As IHTMLStyleSheet

            'get a style sheet
            If HtmlDocument.styleSheets.length = 0 Then
                ' An index of -1 adds the new sheet at the end of the document's style sheet list.
                ss = HtmlDocument.createStyleSheet("", -1)
            Else
                ' Only the first sheet is rewritten; any later sheets in the loaded page keep
                ' their rules.
                ss = HtmlDocument.styleSheets.item(0)
            End If

            Try
                ss.cssText = css
            Catch ex As Exception
            End Try

        End If

    End Sub

#End Region

#Region "Document"

    ''' <summary>
    ''' Returns the plain text of a text selection, and an empty string for a bare caret or for any
    ''' other selection type.
    ''' </summary>
    Public Function GetSelectedText() As String
        If GetSelectionType() = SelectionType.Text Then
            Dim f As IHTMLTxtRange = HtmlDocument.selection.createRange
            Return f.text
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Returns the html element's outerHTML through IHTMLDocument3, so the text starts at the html
    ''' element itself.
    ''' </summary>
    Friend Function GetHTML() As String
        Dim doc3 As IHTMLDocument3 = HtmlDocument
        Return doc3.documentElement.outerHTML
    End Function

    ''' <summary>
    ''' Maps the selection type strings "Text" and "Control" to the matching enum members.
    ''' </summary>
    Friend Function GetSelectionType() As SelectionType
        Select Case HtmlDocument.selection.type
            Case "Text" : Return SelectionType.Text
            Case "Control" : Return SelectionType.Control
            Case "Else" : Return SelectionType.Unknown
        End Select
    End Function

    ''' <summary>
    ''' Returns the text range of a text selection, or Nothing for any other selection type.
    ''' </summary>
    Friend Function GetSelectedTextRange() As IHTMLTxtRange
        If GetSelectionType() = SelectionType.Text Then
            Return HtmlDocument.selection.createRange
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' For a control selection, returns the common parent element of the control range, which for
    ''' one selected control is that control. Otherwise, or on any error, it returns Nothing.
    ''' </summary>
    Friend Function GetSelectedElement() As IHTMLElement
        Try
            If GetSelectionType() = SelectionType.Control Then
                Dim f As IHTMLControlRange = HtmlDocument.selection.createRange
                Return f.commonParentElement
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region

#Region "HtmlStyle"

    ''' <summary>
    ''' Reads one inline style property of El by enum member. Any exception, including a Nothing
    ''' element, gives an empty string. Members with no case, such as getAttribute and position,
    ''' fall through to the final return and also read as an empty string.
    ''' </summary>
    Friend Function GetStyle(ByVal El As IHTMLElement, ByVal Style As Style) As Object
        Try
            Select Case Style
                Case Style.display : Return El.style.display
                Case Style.backgroundColor : Return El.style.backgroundColor
                Case Style.backgroundImage : Return El.style.backgroundImage
                Case Style.backgroundPosition : Return El.style.backgroundPosition
                Case Style.backgroundPositionX : Return El.style.backgroundPositionX
                Case Style.backgroundPositionY : Return El.style.backgroundPositionY
                Case Style.backgroundRepeat : Return El.style.backgroundRepeat
                Case Style.border : Return El.style.border
                Case Style.borderBottom : Return El.style.borderBottom
                Case Style.borderBottomColor : Return El.style.borderBottomColor
                Case Style.borderBottomStyle : Return El.style.borderBottomStyle
                Case Style.borderBottomWidth : Return El.style.borderBottomWidth
                Case Style.borderColor : Return El.style.borderColor
                Case Style.borderLeft : Return El.style.borderLeft
                Case Style.borderLeftColor : Return El.style.borderLeftColor
                Case Style.borderLeftStyle : Return El.style.borderLeftStyle
                Case Style.borderLeftWidth : Return El.style.borderLeftWidth
                Case Style.borderRight : Return El.style.borderRight
                Case Style.borderRightColor : Return El.style.borderRightColor
                Case Style.borderRightStyle : Return El.style.borderRightStyle
                Case Style.borderRightWidth : Return El.style.borderRightWidth
                Case Style.borderStyle : Return El.style.borderStyle
                Case Style.borderTop : Return El.style.borderTop
                Case Style.borderTopColor : Return El.style.borderTopColor
                Case Style.borderTopStyle : Return El.style.borderTopStyle
                Case Style.borderTopWidth : Return El.style.borderTopWidth
                Case Style.borderWidth : Return El.style.borderWidth
                Case Style.clear : Return El.style.clear
                Case Style.clip : Return El.style.clip
                Case Style.color : Return El.style.color
                Case Style.cssText : Return El.style.cssText
                Case Style.cursor : Return El.style.cursor
                Case Style.filter : Return El.style.filter
                Case Style.font : Return El.style.font
                Case Style.fontFamily : Return El.style.fontFamily
                Case Style.fontSize : Return El.style.fontSize
                Case Style.fontStyle : Return El.style.fontStyle
                Case Style.fontVariant : Return El.style.fontVariant
                Case Style.fontWeight : Return El.style.fontWeight
                Case Style.height : Return El.style.height
                Case Style.left : Return El.style.left
                Case Style.letterSpacing : Return El.style.letterSpacing
                Case Style.lineHeight : Return El.style.lineHeight
                Case Style.listStyle : Return El.style.listStyle
                Case Style.listStyleImage : Return El.style.listStyleImage
                Case Style.listStylePosition : Return El.style.listStylePosition
                Case Style.listStyleType : Return El.style.listStyleType
                Case Style.margin : Return El.style.margin
                Case Style.marginBottom : Return El.style.marginBottom
                Case Style.marginLeft : Return El.style.marginLeft
                Case Style.marginRight : Return El.style.marginRight
                Case Style.marginTop : Return El.style.marginTop
                Case Style.overflow : Return El.style.overflow
                Case Style.padding : Return El.style.padding
                Case Style.paddingBottom : Return El.style.paddingBottom
                Case Style.paddingLeft : Return El.style.paddingLeft
                Case Style.paddingRight : Return El.style.paddingRight
                Case Style.paddingTop : Return El.style.paddingTop
                Case Style.pageBreakAfter : Return El.style.pageBreakAfter
                Case Style.pageBreakBefore : Return El.style.pageBreakBefore
                Case Style.posHeight : Return El.style.posHeight
                Case Style.posLeft : Return El.style.posLeft
                Case Style.posTop : Return El.style.posTop
                Case Style.posWidth : Return El.style.posWidth
                Case Style.textAlign : Return El.style.textAlign
                Case Style.textDecoration : Return El.style.textDecoration
                Case Style.textDecorationLineThrough : Return El.style.textDecorationLineThrough
                Case Style.textDecorationNone : Return El.style.textDecorationNone
                Case Style.textDecorationOverline : Return El.style.textDecorationOverline
                Case Style.textDecorationUnderline : Return El.style.textDecorationUnderline
                Case Style.textIndent : Return El.style.textIndent
                Case Style.textTransform : Return El.style.textTransform
                Case Style.top : Return El.style.top
                Case Style.verticalAlign : Return El.style.verticalAlign
                Case Style.visibility : Return El.style.visibility
                Case Style.whiteSpace : Return El.style.whiteSpace
                Case Style.width : Return El.style.width
                Case Style.wordSpacing : Return El.style.wordSpacing
                Case Style.zIndex : Return El.style.zIndex
                Case Style.background : Return El.style.background
            End Select
        Catch ex As Exception
            Return ""
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Writes one inline style property, toggling unless NoToggle is True. It returns True when the
    ''' assignment succeeds; on an exception it returns the default False.
    ''' </summary>
    Friend Function SetStyle(ByVal El As IHTMLElement, _
                         ByVal Style As Style, ByVal Value As Object, _
                         Optional ByVal NoToggle As Boolean = False) As Boolean

        'toggle value
        If Not NoToggle Then
            Try
                ' Toggle rule: when the current value equals the requested one case-insensitively,
                ' "true" becomes "false" and anything else becomes an empty string. For example, a
                ' textAlign of "center" with a requested "Center" clears the alignment.
                If GetStyle(El, Style).ToString.ToLower = Value.ToString.ToLower Then
                    If Value.ToString.ToLower = "true" Then
                        Value = "false"
                    Else
                        Value = ""
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        Try
            Select Case Style
                Case Style.display : El.style.display = Value
                Case Style.backgroundColor : El.style.backgroundColor = Value
                Case Style.backgroundImage : El.style.backgroundImage = Value
                Case Style.backgroundPosition : El.style.backgroundPosition = Value
                Case Style.backgroundPositionX : El.style.backgroundPositionX = Value
                Case Style.backgroundPositionY : El.style.backgroundPositionY = Value
                Case Style.backgroundRepeat : El.style.backgroundRepeat = Value
                Case Style.border : El.style.border = Value
                Case Style.borderBottom : El.style.borderBottom = Value
                Case Style.borderBottomColor : El.style.borderBottomColor = Value
                Case Style.borderBottomStyle : El.style.borderBottomStyle = Value
                Case Style.borderBottomWidth : El.style.borderBottomWidth = Value
                Case Style.borderColor : El.style.borderColor = Value
                Case Style.borderLeft : El.style.borderLeft = Value
                Case Style.borderLeftColor : El.style.borderLeftColor = Value
                Case Style.borderLeftStyle : El.style.borderLeftStyle = Value
                Case Style.borderLeftWidth : El.style.borderLeftWidth = Value
                Case Style.borderRight : El.style.borderRight = Value
                Case Style.borderRightColor : El.style.borderRightColor = Value
                Case Style.borderRightStyle : El.style.borderRightStyle = Value
                Case Style.borderRightWidth : El.style.borderRightWidth = Value
                Case Style.borderStyle : El.style.borderStyle = Value
                Case Style.borderTop : El.style.borderTop = Value
                Case Style.borderTopColor : El.style.borderTopColor = Value
                Case Style.borderTopStyle : El.style.borderTopStyle = Value
                Case Style.borderTopWidth : El.style.borderTopWidth = Value
                Case Style.borderWidth : El.style.borderWidth = Value
                Case Style.clear : El.style.clear = Value
                Case Style.clip : El.style.clip = Value
                Case Style.color : El.style.color = Value
                Case Style.cssText : El.style.cssText = Value
                Case Style.cursor : El.style.cursor = Value
                Case Style.filter : El.style.filter = Value
                Case Style.font : El.style.font = Value
                Case Style.fontFamily : El.style.fontFamily = Value
                Case Style.fontSize : El.style.fontSize = Value
                Case Style.fontStyle : El.style.fontStyle = Value
                Case Style.fontVariant : El.style.fontVariant = Value
                Case Style.fontWeight : El.style.fontWeight = Value
                Case Style.height : El.style.height = Value
                Case Style.left : El.style.left = Value
                Case Style.letterSpacing : El.style.letterSpacing = Value
                Case Style.lineHeight : El.style.lineHeight = Value
                Case Style.listStyle : El.style.listStyle = Value
                Case Style.listStyleImage : El.style.listStyleImage = Value
                Case Style.listStylePosition : El.style.listStylePosition = Value
                Case Style.listStyleType : El.style.listStyleType = Value
                Case Style.margin : El.style.margin = Value
                Case Style.marginBottom : El.style.marginBottom = Value
                Case Style.marginLeft : El.style.marginLeft = Value
                Case Style.marginRight : El.style.marginRight = Value
                Case Style.marginTop : El.style.marginTop = Value
                Case Style.overflow : El.style.overflow = Value
                Case Style.padding : El.style.padding = Value
                Case Style.paddingBottom : El.style.paddingBottom = Value
                Case Style.paddingLeft : El.style.paddingLeft = Value
                Case Style.paddingRight : El.style.paddingRight = Value
                Case Style.paddingTop : El.style.paddingTop = Value
                Case Style.pageBreakAfter : El.style.pageBreakAfter = Value
                Case Style.pageBreakBefore : El.style.pageBreakBefore = Value
                Case Style.posHeight : El.style.posHeight = Value
                Case Style.posLeft : El.style.posLeft = Value
                Case Style.posTop : El.style.posTop = Value
                Case Style.posWidth : El.style.posWidth = Value
                Case Style.textAlign : El.style.textAlign = Value
                Case Style.textDecoration : El.style.textDecoration = Value
                Case Style.textDecorationLineThrough : El.style.textDecorationLineThrough = Value
                Case Style.textDecorationNone : El.style.textDecorationNone = Value
                Case Style.textDecorationOverline : El.style.textDecorationOverline = Value
                Case Style.textDecorationUnderline : El.style.textDecorationUnderline = Value
                Case Style.textIndent : El.style.textIndent = Value
                Case Style.textTransform : El.style.textTransform = Value
                Case Style.top : El.style.top = Value
                Case Style.verticalAlign : El.style.verticalAlign = Value
                Case Style.visibility : El.style.visibility = Value
                Case Style.whiteSpace : El.style.whiteSpace = Value
                Case Style.width : El.style.width = Value
                Case Style.wordSpacing : El.style.wordSpacing = Value
                Case Style.zIndex : El.style.zIndex = Value
                Case Style.background : El.style.background = Value
            End Select
            ' Reached only when the assignment did not throw, so callers can tell success from a
            ' swallowed failure.
            Return True
        Catch ex As Exception
        End Try

    End Function

#End Region

#Region "Tool Bar"

    ''' <summary>
    ''' The eIconName value identifies the button; the ToolStrip raises it back through ButtonClick,
    ''' where the dispatcher switches on it.
    ''' </summary>
    Private Sub AddButton(ByVal Button As HtmlToolImages.eIconName, Optional ByVal ToolTipText As String = "")
        CToolStrip1.AddButton(Button, ToolTipText)
    End Sub

    Private Sub AddCombo(ByVal Button As HtmlToolImages.eIconName, ByVal Data As DataTable, Optional ByVal ToolTipText As String = "")
        CToolStrip1.AddComboBox(Button, Data, ToolTipText)
    End Sub

    ''' <summary>
    ''' Separators only group buttons visually and are added in call order.
    ''' </summary>
    Private Sub AddSplit()
        Dim s As New ToolStripSeparator
        CToolStrip1.Items.Add(s)
    End Sub

    ''' <summary>
    ''' Call order sets the toolbar layout from left to right. The font and fontsize combos get
    ''' their rows from GetFonts and GetFontSizes.
    ''' </summary>
    Private Sub AddButtons()

        AddButton(HtmlToolImages.eIconName.form, "Design Mode")
        AddButton(HtmlToolImages.eIconName.html, "View Source Code")

        AddSplit()
        AddButton(HtmlToolImages.eIconName.undo)
        AddButton(HtmlToolImages.eIconName.redo)

        AddSplit()
        AddButton(HtmlToolImages.eIconName.cut)
        AddButton(HtmlToolImages.eIconName.copy)
        AddButton(HtmlToolImages.eIconName.paste)

        AddSplit()
        AddButton(HtmlToolImages.eIconName.styles, "Import Style Sheet")

        AddSplit()
        AddButton(HtmlToolImages.eIconName.bold)
        AddButton(HtmlToolImages.eIconName.italic)
        AddButton(HtmlToolImages.eIconName.underline)
        AddButton(HtmlToolImages.eIconName.strikethru)

        AddSplit()
        AddButton(HtmlToolImages.eIconName.leftaligned, "Left Aligned")
        AddButton(HtmlToolImages.eIconName.centered, "Centered")
        AddButton(HtmlToolImages.eIconName.rightaligned, "Right Aligned")
        AddButton(HtmlToolImages.eIconName.justified, "Justified")

        AddSplit()
        AddButton(HtmlToolImages.eIconName.decreaseindent, "Decrease Indent")
        AddButton(HtmlToolImages.eIconName.increaseindent, "Increase Indent")

        AddSplit()
        AddCombo(HtmlToolImages.eIconName.font, GetFonts(), "Font Family")
        AddCombo(HtmlToolImages.eIconName.fontsize, GetFontSizes(), "Font Size")
        AddButton(HtmlToolImages.eIconName.fontcolor, "Fore Color")
        AddButton(HtmlToolImages.eIconName.highlight, "Back Color")
        AddButton(HtmlToolImages.eIconName.spelling, "Spell Check")

        AddSplit()
        AddButton(HtmlToolImages.eIconName.addtable, "Insert Table")
        AddButton(HtmlToolImages.eIconName.addcolumntoleft, "Insert Column")
        AddButton(HtmlToolImages.eIconName.addrowabove, "Insert Row")
        AddButton(HtmlToolImages.eIconName.removecolumn, "Remove Column")
        AddButton(HtmlToolImages.eIconName.removerow, "Remove Row")
        AddButton(HtmlToolImages.eIconName.mergecells, "Merge Cells")

        AddSplit()
        AddButton(HtmlToolImages.eIconName.image, "Insert Image")
        AddButton(HtmlToolImages.eIconName.div, "Insert Fieldset")
        AddButton(HtmlToolImages.eIconName.hr, "Insert Horizontal Rule")
        AddButton(HtmlToolImages.eIconName.link, "Insert Link")
        AddButton(HtmlToolImages.eIconName.removelink, "Remove Link")

        AddSplit()
        AddButton(HtmlToolImages.eIconName.absolute, "Absolute Positioning")
        AddButton(HtmlToolImages.eIconName.bringtofront, "Bring Forwards")
        AddButton(HtmlToolImages.eIconName.sendtoback, "Send Backwards")

        AddSplit()
        AddButton(HtmlToolImages.eIconName.bulletlist, "Insert Bullet List")
        AddButton(HtmlToolImages.eIconName.numberlist, "Insert Numbered List")

        AddSplit()
        AddButton(HtmlToolImages.eIconName.print, "Print")

    End Sub

    ''' <summary>
    ''' Builds one row per installed font family: a 10-point Font in the first available style,
    ''' tried in the order Regular, Bold, Italic, Strikeout, Underline, plus that font's name.
    ''' </summary>
    Private Function GetFonts() As DataTable
        Dim t As New DataTable
        Dim ifc As New Drawing.Text.InstalledFontCollection
        Dim fontFamilies As Drawing.FontFamily() = ifc.Families
        t.Columns.Add("Font", Type.GetType("System.Object"))
        t.Columns.Add("FontName", Type.GetType("System.String"))
        For Each ff As Drawing.FontFamily In fontFamilies
            Dim r As DataRow = t.NewRow
            Dim f As Drawing.Font
            If ff.IsStyleAvailable(Drawing.FontStyle.Regular) Then
                f = New Drawing.Font(ff.Name, 10, Drawing.FontStyle.Regular)
            ElseIf ff.IsStyleAvailable(Drawing.FontStyle.Bold) Then
                f = New Drawing.Font(ff.Name, 10, Drawing.FontStyle.Bold)
            ElseIf ff.IsStyleAvailable(Drawing.FontStyle.Italic) Then
                f = New Drawing.Font(ff.Name, 10, Drawing.FontStyle.Italic)
            ElseIf ff.IsStyleAvailable(Drawing.FontStyle.Strikeout) Then
                f = New Drawing.Font(ff.Name, 10, Drawing.FontStyle.Strikeout)
            ElseIf ff.IsStyleAvailable(Drawing.FontStyle.Underline) Then
                f = New Drawing.Font(ff.Name, 10, Drawing.FontStyle.Underline)
            Else
                ' When no listed style is available, the row uses this control's own Font, so its
                ' name column holds that font's name rather than the family's.
                f = Me.Font
            End If
            r(0) = f
            r(1) = f.Name
            t.Rows.Add(r)
        Next
        Return t
    End Function

    ''' <summary>
    ''' One text column holding a blank first row, then 8, 9 and 10, even sizes from 12 to 28 and
    ''' finally 36, 48 and 72, which makes 16 rows. The blank row is the value the toolbar handler
    ''' ignores.
    ''' </summary>
    Private Function GetFontSizes() As DataTable

        Dim t As New DataTable
        t.Columns.Add("FontSize")

        Dim r As DataRow
        r = t.NewRow
        r(0) = ""
        t.Rows.Add(r)

        For i As Integer = 8 To 10
            r = t.NewRow
            r(0) = i
            t.Rows.Add(r)
        Next
        For i As Integer = 12 To 28 Step 2
            r = t.NewRow
            r(0) = i
            t.Rows.Add(r)
        Next
        r = t.NewRow
        r(0) = 36
        t.Rows.Add(r)
        r = t.NewRow
        r(0) = 48
        t.Rows.Add(r)
        r = t.NewRow
        r(0) = 72
        t.Rows.Add(r)

        Return t
    End Function

#End Region

End Class
End Namespace

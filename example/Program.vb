Imports DraroTro.WindowsControls.My

''' <summary>
''' Hosts the controls on one window, the way a user's program does.
''' </summary>
Public Module Program

    ''' <summary>
    ''' Main enables visual styles before any control is created, then runs MainForm while a Word
    ''' component stays open for the whole life of the window.
    ''' </summary>
    Public Sub Main()
        Application.EnableVisualStyles()
        ' A started Word lets the editor import .doc files.
        Using word As New DraroTro.Components.Word
            ' Application.Run returns only when MainForm closes, so the Using block disposes the
            ' Word component only after the window is gone.
            Application.Run(New MainForm)
        End Using
    End Sub

End Module

Public Class MainForm
    Inherits DraroTroForm

    ''' <summary>
    ''' These fields are the controls of the Controls page, and their Location values are relative
    ''' to that page. MaxLength caps the name at ten characters, and the Message button's greeting
    ''' shows that text.
    ''' </summary>
    Private ReadOnly name As New TextField With {.LabelText = "Name", .MaxLength = 10, .Location = New Point(10, 30), .Width = 200}
    Private ReadOnly people As New DraroTro.WindowsControls.ComboBox With {.LabelText = "Person", .Location = New Point(10, 75), .Width = 200}
    Private ReadOnly appointment As New DraroTro.WindowsControls.DateTimePicker With {.LabelText = "Appointment", .Location = New Point(10, 120), .Width = 200}
    Private ReadOnly registered As New DraroTro.WindowsControls.CheckBox With {.Text = "Registered", .Location = New Point(10, 150)}
    Private ReadOnly showMessage As New DraroTro.WindowsControls.Button With {.Text = "Message", .Location = New Point(10, 180)}
    Private ReadOnly askName As New ImageLabel With {.Text = "Ask for a name", .Image = SystemIcons.Question.ToBitmap, .Location = New Point(120, 184), .Width = 140}
    Private ReadOnly emailItem As New LayoutItem With {.Text = "Email", .Location = New Point(10, 215), .Width = 300}
    Private ReadOnly panel As New CollapsiblePanel With {.Text = "Calendar", .Location = New Point(330, 10), .Size = New Size(230, 200)}
    ''' <summary>
    ''' Docked to fill, the calendar takes the whole client area of the collapsible panel it is
    ''' added to.
    ''' </summary>
    Private ReadOnly calendar As New DatePicker With {.Dock = DockStyle.Fill}

    ''' <summary>
    ''' These fields are the controls of the Lists page. The filter uses the same location (10, 30)
    ''' as the name field without overlapping it, because each sits on its own tab page.
    ''' </summary>
    Private ReadOnly filter As New TextField With {.LabelText = "Filter", .Location = New Point(10, 30), .Width = 180}
    Private ReadOnly checkedPeople As New DraroTro.WindowsControls.List With {.Type = DraroTro.WindowsControls.List.eListType.CheckedList, .ShowSelectAll = True, .Location = New Point(10, 60), .Size = New Size(180, 260)}
    Private ReadOnly grid As New DraroTro.WindowsControls.DataGridView With {.AllowUserToSelectColumns = True, .Location = New Point(200, 10), .Size = New Size(460, 310)}
    Private ReadOnly pickLanguage As New DraroTro.WindowsControls.Button With {.Text = "Language", .Location = New Point(10, 325)}

    Private ReadOnly editor As New DraroTro.WindowsControls.HTMLEditor With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "DraroTro controls"
        Size = New Size(860, 600)
        ' Handlers for the OnOK and OnCancel events of these buttons are attached at the end of
        ' the constructor.
        Buttons = eButtons.OKCancel
        ' The title is drawn on the frame art, which is blank here.
        FormTitleColor = Color.Black

        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        Dim controlsPage As New TabPage("Controls") With {.BackColor = Color.White}
        Dim listsPage As New TabPage("Lists") With {.BackColor = Color.White}
        Dim editorPage As New TabPage("Editor") With {.BackColor = Color.White}
        tabs.TabPages.AddRange(New TabPage() {controlsPage, listsPage, editorPage})
        Controls.Add(tabs)

        ' DisplayMember and ValueMember are set before DataSource, so the list shows the First
        ' Name text and uses Id as the value. Each list and the grid gets the result of its own
        ' GetSampleData call.
        people.DisplayMember = "First Name"
        people.ValueMember = "Id"
        people.DataSource = Functions.GetSampleData()
        emailItem.Controls.Add(New TextField With {.FieldType = TextField.eFieldType.Email})
        panel.Controls.Add(calendar)
        ' The calendar is not listed here; it reaches the page through the panel that holds it.
        controlsPage.Controls.AddRange(New Control() {name, people, appointment, registered, showMessage, askName, emailItem, panel})

        checkedPeople.DisplayMember = "First Name"
        checkedPeople.ValueMember = "Id"
        checkedPeople.DataSource = Functions.GetSampleData()
        listsPage.Controls.AddRange(New Control() {filter, checkedPeople, grid, pickLanguage})
        grid.SetDataSource(Functions.GetSampleData())
        grid.GroupBy("City")

        editorPage.Controls.Add(editor)
        editor.LoadHtml("<p>Hello from the <b>HTML editor</b>.</p>")

        ' Every change to the filter text re-filters the checked list with the field's whole
        ' current text.
        AddHandler filter.TextChanged, Sub() checkedPeople.Filter(filter.Text)
        AddHandler showMessage.Click, Sub() ShowInfo("Hello " & name.Text)
        ' InputBox returns an empty string when cancelled, so cancelling clears the name field.
        AddHandler askName.Click, Sub() name.Text = InputBox("Your name?", "Name")
        AddHandler pickLanguage.Click, AddressOf ChooseLanguage
        ' Both OK and Cancel only close the form; neither one reads or keeps the entered values.
        AddHandler OnOK, Sub() Close()
        AddHandler OnCancel, Sub() Close()
        ' Mono validates every child on closing, the DatePicker's hidden year box too.
        AddHandler FormClosing, Sub(sender, e) e.Cancel = False
    End Sub

    Private Sub ChooseLanguage(sender As Object, e As EventArgs)
        Dim dialog As New DraroTro.WindowsControls.LanguageDialog(New List(Of String) From {"English", "French", "German"})
        ' Only an OK result is reported, and the message shows the dialog's CSSClass value.
        If dialog.ShowDialog(Me) = DialogResult.OK Then ShowInfo("Language: " & dialog.CSSClass)
    End Sub

End Class

''' <summary>
''' Hosts the controls on one window, the way a user's program does.
''' </summary>
Public Module Program

    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New MainForm)
    End Sub

End Module

Public Class MainForm
    Inherits DraroTroForm

    Private ReadOnly name As New TextField With {.LabelText = "Name", .Width = 200}
    Private ReadOnly people As New DraroTro.WindowsControls.ComboBox With {.Width = 200}
    Private ReadOnly appointment As New DraroTro.WindowsControls.DateTimePicker With {.Width = 200}
    Private ReadOnly calendar As New DatePicker With {.Size = New Size(210, 160)}
    Private ReadOnly registered As New DraroTro.WindowsControls.CheckBox With {.Text = "Registered"}
    Private ReadOnly showMessage As New DraroTro.WindowsControls.Button With {.Text = "Message"}
    Private ReadOnly askName As New ImageLabel With {.Text = "Ask for a name", .Image = SystemIcons.Question.ToBitmap}
    Private ReadOnly nameItem As New LayoutItem With {.Text = "Email", .Width = 300}
    Private ReadOnly panel As New CollapsiblePanel With {.Text = "Calendar", .Size = New Size(230, 200)}

    Public Sub New()
        Text = "DraroTro controls"
        Size = New Size(520, 560)
        Buttons = eButtons.OKCancel

        Dim layout As New Windows.Forms.FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = True}
        people.DisplayMember = "First Name"
        people.ValueMember = "Id"
        people.DataSource = DraroTro.WindowsControls.My.Functions.GetSampleData()
        nameItem.Controls.Add(New TextField With {.FieldType = TextField.eFieldType.Email})
        panel.Controls.Add(calendar)
        calendar.Dock = DockStyle.Fill
        layout.Controls.AddRange(New Control() {name, people, appointment, registered, showMessage, askName, nameItem, panel})
        Controls.Add(layout)

        AddHandler showMessage.Click, Sub() ShowInfo("Hello " & name.Text)
        AddHandler askName.Click, Sub() name.Text = InputBox("Your name?", "Name")
        AddHandler OnOK, Sub() Close()
        AddHandler OnCancel, Sub() Close()
        ' Mono validates every child on closing, the DatePicker's hidden year box too.
        AddHandler FormClosing, Sub(sender, e) e.Cancel = False
    End Sub

End Class

''' <summary>
''' Checks TextField behaviour on a shown form: validation messages for each field type, keeping
''' focus with a tooltip and an error border on failure, percentage and date values, case and length
''' limits, and the caption label and password mask. The focus tests move focus between a field and
''' a second field, then call Pump so that validation and formatting run in the message loop.
''' ControlInput.Type sends keys to the inner text box where key filtering matters, while setting
''' Text directly skips that filtering. BorderPixel reduces the drawn border to one colour, which
''' the tests compare with the style colours.
''' </summary>
Public Class TextFieldTests

    ''' <summary>
    ''' Draws the field to a bitmap and samples the left edge at half the height; for a field 20
    ''' high that is pixel (0, 10).
    ''' </summary>
    Private Shared Function BorderPixel(field As TextField) As Color
        Using picture As New Bitmap(field.Width, field.Height)
            field.DrawToBitmap(picture, New Rectangle(0, 0, field.Width, field.Height))
            Return picture.GetPixel(0, field.Height \ 2)
        End Using
    End Function

    <Fact>
    Public Sub NumberFieldKeepsFocusWithATooltipAndRedBorderUntilItsTextIsValid()
        Dim field As New TextField With {.FieldType = TextField.eFieldType.Number, .Location = New Point(10, 40)}
        Dim other As New TextField With {.Location = New Point(10, 100)}
        Using form = Host(field, other)
            field.Focus()
            Pump()
            ' Typing "-1a2.5." keeps the sign, the digits and the first point but drops "a" and
            ' the second point, which gives "-12.5".
            ControlInput.Type(field.UnderlyingTextBox, "-1a2.5.")
            Assert.Equal("-12.5", field.Text)

            ' Text set directly is not filtered, so the invalid text reaches validation when focus
            ' tries to leave.
            field.Text = "abc"
            other.Focus()
            Pump()
            ' The failed check keeps focus on the field, although other was asked to take it.
            Assert.True(field.Focused)
            Assert.Equal("Validation Failed", field.ToolTip.ToolTipTitle)
            Assert.Equal("Invalid number", field.ToolTip.GetToolTip(field.UnderlyingTextBox))
            Assert.Equal(Styles.Colors.ErrorBorderColor.ToArgb, BorderPixel(field).ToArgb)

            field.Text = "42"
            other.Focus()
            Pump()
            ' Valid text lets focus move on, parses to 42 and restores the default border colour.
            Assert.True(other.Focused)
            Assert.Equal(42.0, field.Value)
            Assert.Equal(Styles.Colors.DefaultBorderColor.ToArgb, BorderPixel(field).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub EachFieldTypeValidatesItsTextWithItsOwnMessage()
        ' A Nothing message marks a case that must validate.
        Dim cases = New(type As TextField.eFieldType, text As String, message As String)() {
            (TextField.eFieldType.Text, "ab", "Text must contain at least 3 characters"),
            (TextField.eFieldType.Text, "abc", Nothing),
            (TextField.eFieldType.Number, "11", "Value cannot be greater than 10"),
            (TextField.eFieldType.Number, "1", "Value cannot be less than 2"),
            (TextField.eFieldType.Number, "5", Nothing),
            (TextField.eFieldType.Email, "a@b", "Invalid email"),
            (TextField.eFieldType.Email, "a@b.com", Nothing),
            (TextField.eFieldType.Date, "31 Feb 2024", "Invalid date"),
            (TextField.eFieldType.Date, "2024-03-05", Nothing),
            (TextField.eFieldType.Currency, "12x", "Invalid number"),
            (TextField.eFieldType.Currency, "12.5", Nothing),
            (TextField.eFieldType.Percentage, "12a", "Invalid number")}
        Using form = Host()
            For Each c In cases
                ' MinLength 3 is set on every field but only the Text cases test it; Number fields
                ' also get the range 2 to 10, so 11 and 1 fail on either side and 5 passes.
                Dim field As New TextField With {.FieldType = c.type, .MinLength = 3, .RetainFocusOnValidationFailed = False}
                If c.type = TextField.eFieldType.Number Then
                    field.MaxValue = 10
                    field.MinValue = 2
                End If
                form.Controls.Add(field)
                field.Focus()
                field.Text = c.text
                ' ValidateTextBox returns the outcome directly, and the field keeps focus
                ' afterwards.
                Dim result = field.ValidateTextBox()
                Assert.True(field.Focused)
                Assert.Equal(c.message Is Nothing, result.Validated)
                Assert.Equal(c.message, result.Description)
            Next

            ' With AllowNullValue off, empty text fails with its own message.
            Dim blank As New TextField With {.AllowNullValue = False}
            form.Controls.Add(blank)
            Assert.Equal("Text cannot be blank", blank.ValidateTextBox().Description)
        End Using
    End Sub

    <Fact>
    Public Sub PercentageFieldKeepsItsFractionThroughFormattingAndEditing()
        Dim field As New TextField With {.FieldType = TextField.eFieldType.Percentage, .Location = New Point(10, 40)}
        Dim other As New TextField With {.Location = New Point(10, 100)}
        Using form = Host(field, other)
            ' Both "25" and "25%" store the fraction 0.25 and display it in the current culture's
            ' "P" format.
            For Each typed In {"25", "25%"}
                field.Focus()
                Pump()
                field.Text = typed
                other.Focus()
                Pump()
                Assert.True(other.Focused)
                Assert.Equal(0.25, field.Value)
                Assert.Equal(0.25.ToString("P"), field.Text)

                field.Focus()
                Pump()
                ' On entry the text goes back to the plain number 25, and leaving again must not
                ' divide a second time, so the value stays 0.25.
                Assert.Equal(25.0, CDbl(field.Text))
                other.Focus()
                Pump()
                Assert.Equal(0.25, field.Value)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EmptyDateFieldStaysEmptyWhenClearedAndEntered()
        Dim field As New TextField With {.FieldType = TextField.eFieldType.Date, .Location = New Point(10, 40)}
        Dim other As New TextField With {.Location = New Point(10, 100)}
        Using form = Host(field, other)
            other.Focus()
            Pump()
            field.Value = New Date(2024, 3, 5)
            ' Clearing the value blanks the text, and entering the field afterwards must not fill
            ' it in.
            field.Value = Nothing
            Assert.Equal("", field.Text)
            field.Focus()
            Pump()
            Assert.Equal("", field.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CaseAndMaxLengthApplyAsTheTextChanges()
        ' Proper case and the length limit act together: "hello world" becomes "Hello World" and
        ' is cut to 8 characters, "Hello Wo".
        Dim field As New TextField With {.Case = TextField.eCase.Proper, .MaxLength = 8}
        Using form = Host(field)
            field.Text = "hello world"
            Assert.Equal("Hello Wo", field.Text)
            field.Case = TextField.eCase.Upper
            field.Text = "abc"
            Assert.Equal("ABC", field.Text)
            field.Case = TextField.eCase.Normal
            field.Text = ""
            ' Typed keys also stop at MaxLength, so ten letters leave the first eight.
            ControlInput.Type(field.UnderlyingTextBox, "abcdefghij")
            Assert.Equal("abcdefgh", field.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CaptionLabelFollowsTheFieldAndPasswordTextIsMasked()
        Dim field As New TextField With {.LabelText = "Name", .Location = New Point(10, 40), .IsPassword = True}
        Using form = Host(field)
            Dim caption = form.Controls.OfType(Of Label).Single(Function(l) l.Text = "Name")
            ' The caption sits one pixel left of the field, with its bottom 2 pixels above the
            ' field's top: for a field at y 40 and a caption h high, the caption is at y 38 − h.
            Assert.Equal(New Point(9, 40 - caption.Height - 2), caption.Location)
            field.Location = New Point(50, 80)
            Assert.Equal(New Point(49, 80 - caption.Height - 2), caption.Location)
            Assert.NotEqual(ChrW(0), field.UnderlyingTextBox.PasswordChar)
            field.IsPassword = False
            ' Once masking is off, the inner text box no longer uses the Marlett font.
            Assert.NotEqual("Marlett", field.UnderlyingTextBox.Font.OriginalFontName)
        End Using
    End Sub

End Class

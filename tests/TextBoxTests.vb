Imports System.Windows.Forms
Imports CommonUtility
Imports Xunit

Public Class TextBoxTests

    ''' <summary>Types a key into the box as the keyboard does, through its KeyPress event.</summary>
    Private Class TypedBox
        Inherits uCtrlTextBox

        ''' <summary>
        ''' Raises OnKeyPress directly. A handler that rejects the key sets Handled, so Not Handled
        ''' means the key got through.
        ''' </summary>
        Public Function Accepts(ByVal key As Char) As Boolean
            Dim e As New KeyPressEventArgs(key)
            OnKeyPress(e)
            Return Not e.Handled
        End Function

        ''' <summary>Hands a key with its modifiers to the box as the form's key routing does.</summary>
        Public Function TakesCommandKey(ByVal keyData As Keys) As Boolean
            ' An empty Message is enough here. True means the box consumed the key combination.
            Return ProcessCmdKey(New Message(), keyData)
        End Function
    End Class

    <Fact>
    Public Sub Typing_LetsDigitsOneSeparatorAndALeadingMinusThrough()
        Using box As New TypedBox()
            ' On an empty box, a digit and a first separator pass, a letter is refused and
            ' Backspace (char 8) passes.
            Assert.True(box.Accepts("7"c))
            Assert.True(box.Accepts("."c))
            Assert.False(box.Accepts("a"c))
            Assert.True(box.Accepts(ChrW(Keys.Back)))
            box.Text = "1.5"
            ' With the caret at the end of "1.5", a second separator is refused and so is a minus
            ' that would not lead.
            box.Select(3, 0)
            Assert.False(box.Accepts("."c))
            Assert.False(box.Accepts("-"c))
            ' With the caret at position 0, the minus would lead, so it is let through.
            box.Select(0, 0)
            Assert.True(box.Accepts("-"c))
            ' Paste (Control+V) is swallowed; a plain V goes on to the key filter.
            Assert.True(box.TakesCommandKey(Keys.Control Or Keys.V))
            Assert.False(box.TakesCommandKey(Keys.V))
        End Using
    End Sub

    <Fact>
    Public Sub AttachDecimalSpaces_PadsAndCuts()
        ' "12" is padded to "12.00" and "12.345" comes back as "12.34". With zero places "12.7"
        ' becomes "12", not "13", so digits are cut rather than rounded.
        Using box As New uCtrlTextBox With {.DecimalSpaces = 2, .Text = "12"}
            box.AttachDecimalSpaces()
            Assert.Equal("12.00", box.Text)
            box.Text = "12.345"
            box.AttachDecimalSpaces()
            Assert.Equal("12.34", box.Text)
            box.DecimalSpaces = 0
            box.Text = "12.7"
            box.AttachDecimalSpaces()
            Assert.Equal("12", box.Text)
        End Using
    End Sub

    ''' <summary>Runs CheckInput and returns the message box it showed, or Nothing.</summary>
    Private Shared Function CheckMessage(ByVal box As uCtrlTextBox, ByRef passed As Boolean) As String
        ' SingleOrDefault gives Nothing when no dialog was captured and throws if there was more
        ' than one.
        Using closer As New DialogCloser()
            passed = box.CheckInput(box)
            Return closer.Texts.SingleOrDefault()
        End Using
    End Function

    <Fact>
    Public Sub CheckInput_PassesGoodText_AndNamesEachFailure()
        Dim passed As Boolean
        ' Passing with MaxValue 100 and one decimal place also reformats the text: "42" comes back
        ' as "42.0", so a passing CheckInput writes to Text.
        Using box As New uCtrlTextBox With {.Tag = "Capacity", .Required = True, .MaxValue = 100, .DecimalSpaces = 1, .Text = "42"}
            Assert.Null(CheckMessage(box, passed))
            Assert.True(passed)
            Assert.Equal("42.0", box.Text)

            ' A lone space counts as empty for Required. Each message starts with the box's Tag,
            ' then CR LF and the rule that failed.
            box.Text = " "
            Assert.Equal("Invalid Entry|Capacity" & vbCrLf & "A value is required here.", CheckMessage(box, passed))
            Assert.False(passed)

            ' 150 is above MaxValue 100, which gives the range message.
            box.Text = "150"
            Assert.Equal("Invalid Entry|Capacity" & vbCrLf & "The value is outside the allowed range.", CheckMessage(box, passed))
            Assert.False(passed)
        End Using
        ' Each rule gets a fresh box, so only that rule is broken.
        Using box As New uCtrlTextBox With {.Tag = "Quantity", .DecimalAllowed = False, .Text = "1.5"}
            Assert.Equal("Invalid Entry|Quantity" & vbCrLf & "Decimal values are not allowed here.", CheckMessage(box, passed))
            Assert.False(passed)
        End Using
        Using box As New uCtrlTextBox With {.Tag = "Superheat", .NegativeAllowed = False, .Text = "-3"}
            Assert.Equal("Invalid Entry|Superheat" & vbCrLf & "Negative values are not allowed here.", CheckMessage(box, passed))
            Assert.False(passed)
        End Using
    End Sub

    <Fact>
    Public Sub CheckInput_ReadsTheDecimalCommaOfTheCulture()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' In de-DE the comma is the decimal separator. The old culture is put back in Finally so
        ' later tests on this thread parse as before.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim passed As Boolean
            ' "12,5" passes under MaxValue 100, so it is read as 12.5 and not as 125. It is then
            ' padded with the culture's comma to "12,50".
            Using box As New uCtrlTextBox With {.Tag = "Capacity", .MaxValue = 100, .DecimalSpaces = 2, .Text = "12,5"}
                Assert.Null(CheckMessage(box, passed))
                Assert.True(passed)
                Assert.Equal("12,50", box.Text)
                box.Text = "100,5"
                Assert.Equal("Invalid Entry|Capacity" & vbCrLf & "The value is outside the allowed range.", CheckMessage(box, passed))
                Assert.False(passed)
            End Using
            Using box As New uCtrlTextBox With {.Tag = "Quantity", .DecimalAllowed = False, .Text = "1,5"}
                Assert.Equal("Invalid Entry|Quantity" & vbCrLf & "Decimal values are not allowed here.", CheckMessage(box, passed))
            End Using
            ' "-0,5" is refused for its sign even though its size is below one.
            Using box As New uCtrlTextBox With {.Tag = "Superheat", .NegativeAllowed = False, .DecimalSpaces = 1, .Text = "-0,5"}
                Assert.Equal("Invalid Entry|Superheat" & vbCrLf & "Negative values are not allowed here.", CheckMessage(box, passed))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class

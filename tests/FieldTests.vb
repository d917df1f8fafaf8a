Imports System.Windows.Forms
Imports Xunit

' Jobs 3 to 12: the fields a caller adds, and the limit of eight.
Public Class FieldTests

    ''' <summary>
    ''' A key counts as accepted when the field's KeyPress handler leaves Handled False. Setting
    ''' Handled refuses the key.
    ''' </summary>
    Private Shared Function Typed(ByVal txt As Control, ByVal key As Char) As Boolean
        Dim e As New KeyPressEventArgs(key)
        Raise(txt, "OnKeyPress", e)
        Return Not e.Handled
    End Function

    <Fact>
    Public Sub NumberFieldTakesValuesAndTheUsersStep()
        Dim dlg As New fgDialog.fgDialog
        dlg.dNumUpDown(0, "Number:", 1, 10)
        dlg.dNumUpDownSetValue(0, 7)
        ' UpButton steps the shown value once. Going from 7 to 8 shows a step of 1, and the value
        ' is still readable as text after the dialog closes.
        Run(dlg, Sub(frm) CType(Find(frm, "NumericUpDown1"), NumericUpDown).UpButton())
        Assert.Equal("8", dlg.dNumUpDownGetValue(0))
    End Sub

    <Fact>
    Public Sub NumberOutsideItsRangeIsRefused()
        Dim dlg As New fgDialog.fgDialog
        dlg.dNumUpDown(0, "Number:", 1, 10)
        ' 11 is one above the maximum of 10, so the set call itself throws.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() dlg.dNumUpDownSetValue(0, 11))
    End Sub

    Private Shared Function FloatDialog() As fgDialog.fgDialog
        Dim dlg As New fgDialog.fgDialog
        ' Decimal and text fields are indexed separately, so both can use index 0. The decimal
        ' field is added first.
        dlg.dFloat(0, "Decimal:", 2)
        dlg.dText(0, "Text:")
        Return dlg
    End Function

    ''' <summary>
    ''' Types text into the decimal field, then moves the focus on to the text field below it
    ''' (both text boxes are named txtFloat).
    ''' </summary>
    Private Shared Sub EnterAndLeave(ByVal frm As Form, ByVal text As String)
        ' Find returns the decimal box first because it was added first. Moving the focus to the
        ' second box makes the first one lose focus, which is where the tests expect rounding.
        Dim boxes = frm.Controls.Find("txtFloat", True)
        boxes(0).Focus()
        boxes(0).Text = text
        boxes(1).Focus()
    End Sub

    <Fact>
    Public Sub DecimalFieldStartsAtZeroAndRoundsOnLeaving()
        Using New Culture("en-US")
            Dim dlg = FloatDialog()
            ' Before the dialog is shown, the value already reads "0.00", with the two places
            ' given to dFloat.
            Assert.Equal("0.00", dlg.dFloatGetValue(0))
            ' A value set in code is kept as given, "1.5", and is not padded to two places.
            dlg.dFloatSetValue(0, "1.5")
            Assert.Equal("1.5", dlg.dFloatGetValue(0))
            Run(dlg, _
                Sub(frm)
                    ' On leaving, 3.14159 is rounded to the two places, giving "3.14".
                    EnterAndLeave(frm, "3.14159")
                    Assert.Equal("3.14", dlg.dFloatGetValue(0))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub DecimalFieldFiltersKeysAndKeepsTextThatIsNoNumber()
        Using New Culture("en-US")
            Dim dlg = FloatDialog()
            Run(dlg, _
                Sub(frm)
                    Dim txt = CType(Find(frm, "txtFloat"), TextBox)
                    txt.Text = "12"
                    ' Digits are accepted and letters refused. A first decimal point is accepted.
                    Assert.True(Typed(txt, "5"c))
                    Assert.False(Typed(txt, "a"c))
                    Assert.True(Typed(txt, "."c))
                    txt.SelectionStart = 0
                    ' A minus sign is accepted only with the caret at position 0. With the caret
                    ' at 2 it is refused.
                    Assert.True(Typed(txt, "-"c))
                    txt.SelectionStart = 2
                    Assert.False(Typed(txt, "-"c))
                    txt.Text = "1.5"
                    ' A second point is refused once the text already holds one.
                    Assert.False(Typed(txt, "."c))

                    ' Text that is not a number is left unchanged on leaving.
                    EnterAndLeave(frm, "abc")
                    Assert.Equal("abc", dlg.dFloatGetValue(0))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TextFieldMasksWithPasswordCharButKeepsPlainValue()
        Dim dlg As New fgDialog.fgDialog
        dlg.dText(0, "Text:")
        dlg.dTextSetValue(0, "abc")
        dlg.dTextSetPasswordChar(0)
        Run(dlg, _
            Sub(frm)
                Dim txt = CType(Find(frm, "txtFloat"), TextBox)
                ' The box shows '*' while the value read through the dialog stays the plain text.
                Assert.Equal("*"c, txt.PasswordChar)
                Assert.Equal("abc", dlg.dTextGetValue(0))
                ' Text typed while the dialog is open is what dTextGetValue returns after it
                ' closes.
                txt.Text = "secret"
            End Sub)
        Assert.Equal("secret", dlg.dTextGetValue(0))
    End Sub

    <Fact>
    Public Sub ComboBoxFollowsPickAndTyping()
        Dim dlg As New fgDialog.fgDialog
        dlg.dComboBox(0, "Combo:", New String() {"a", "b", "c"})
        ' A new combo box starts on its first item, index 0.
        Assert.Equal(0, dlg.dComboBoxIndex(0))
        Assert.Equal("a", dlg.dComboBoxValue(0))
        Run(dlg, _
            Sub(frm)
                Dim cb = CType(Find(frm, "ComboBox1"), ComboBox)
                cb.SelectedIndex = 2
                Assert.Equal(2, dlg.dComboBoxIndex(0))
                Assert.Equal("c", dlg.dComboBoxValue(0))
                ' Typed text that matches no item is still returned as the value.
                cb.Text = "zz"
            End Sub)
        Assert.Equal("zz", dlg.dComboBoxValue(0))
    End Sub

    <Fact>
    Public Sub ListBoxFollowsPick()
        Dim dlg As New fgDialog.fgDialog
        dlg.dListBox(0, New String() {"a", "b", "c"})
        ' A new list box starts on its first item.
        Assert.Equal(0, dlg.dListBoxIndex(0))
        Assert.Equal("a", dlg.dListBoxValue(0))
        Run(dlg, Sub(frm) CType(Find(frm, "ListBox1"), ListBox).SelectedIndex = 1)
        Assert.Equal(1, dlg.dListBoxIndex(0))
        Assert.Equal("b", dlg.dListBoxValue(0))
    End Sub

    <Fact>
    Public Sub RadioGroupFollowsCheckedCallAndClick()
        Dim dlg As New fgDialog.fgDialog
        dlg.dRadioBtn(0, New String() {"a", "b", "c"})
        ' "B" checks the button captioned "b", so the text is matched regardless of case. Names
        ' are RadioBtn followed by the zero-based position.
        dlg.dRadioBtnChecked(0, "B", True)
        Assert.Equal("b", dlg.dRadioBtnText(0))
        Assert.Equal("RadioBtn1", dlg.dRadioBtnName(0))
        dlg.dRadioBtnEnabled(0, "A", False)
        Run(dlg, _
            Sub(frm)
                Assert.True(CType(Find(frm, "RadioBtn1"), RadioButton).Checked)
                Assert.False(Find(frm, "RadioBtn0").Enabled)
                Dim rb = Find(frm, "RadioBtn2")
                ' The test fixes the third button of the group at (7, 24).
                Assert.Equal(New Drawing.Point(7, 24), rb.Location)
                Raise(rb, "OnClick", EventArgs.Empty)
            End Sub)
        Assert.Equal("c", dlg.dRadioBtnText(0))
        Assert.Equal("RadioBtn2", dlg.dRadioBtnName(0))
    End Sub

    <Fact>
    Public Sub CheckGroupChecksEveryBoxWithTheTextAndEnables()
        Dim dlg As New fgDialog.fgDialog
        ' The list holds "a" twice. Checking "A" must check both, so the box at position 2 ends up
        ' checked.
        dlg.dCheckBox(0, New String() {"a", "b", "a"})
        dlg.dCheckBoxChecked(0, "A", True)
        dlg.dCheckBoxEnabled(0, "b", False)
        Assert.True(dlg.dCheckBoxIsChecked(0, "a"))
        Assert.False(dlg.dCheckBoxIsChecked(0, "b"))
        ' A text that no box carries reads as not checked and does not throw.
        Assert.False(dlg.dCheckBoxIsChecked(0, "zz"))
        Run(dlg, _
            Sub(frm)
                ' Check boxes take the same RadioBtn names as radio buttons, numbered by position.
                Assert.True(CType(Find(frm, "RadioBtn2"), CheckBox).Checked)
                Assert.False(Find(frm, "RadioBtn1").Enabled)
            End Sub)
    End Sub

    ''' <summary>
    ''' Builds a dialog with one label and returns that label's height while the dialog is shown.
    ''' </summary>
    Private Shared Function LabelHeight(ByVal text As String) As Int32
        Dim dlg As New fgDialog.fgDialog
        dlg.dLabel(0, text)
        Dim intHeight As Int32
        Run(dlg, Sub(frm) intHeight = Find(frm, "lblLabel").Height)
        Return intHeight
    End Function

    <Fact>
    Public Sub LabelGrowsWithItsLines()
        ' A bare vbCr is expected to start a new line and make the label taller.
        Assert.True(LabelHeight("one" & vbCr & "two") > LabelHeight("one"))
    End Sub

    <Fact>
    Public Sub LabelGrowsWithTextWiderThanIt()
        ' Sixty W characters are expected to wrap and add height.
        Assert.True(LabelHeight(New String("W"c, 60)) > LabelHeight("W"))
    End Sub

    <Fact>
    Public Sub DateFieldReadsSlashesAsDotsAndFollowsThePicker()
        Using New Culture("de-DE")
            Dim dlg As New fgDialog.fgDialog
            dlg.dDateTime(0, "Date:", dlg.dDateTimeShort)
            ' Under de-DE the slashed text is read as day/month/year and returned in the culture's
            ' dotted short date.
            dlg.dDateTimeSetValue(0, "24/12/2026")
            Assert.Equal("24.12.2026", dlg.dDateTimeGetValue(0))
            ' Setting the picker while the dialog is open must show up in the value read
            ' afterwards.
            Run(dlg, Sub(frm) CType(Find(frm, "dtCtr"), DateTimePicker).Value = New Date(2027, 1, 2))
            Assert.Equal("02.01.2027", dlg.dDateTimeGetValue(0))
        End Using
    End Sub

    <Fact>
    Public Sub TimeFieldGivesLongTimeAndNoDateThrows()
        Using New Culture("de-DE")
            Dim dlg As New fgDialog.fgDialog
            dlg.dDateTime(0, "Time:", dlg.dDateTimeTime)
            dlg.dDateTimeSetValue(0, "10:30")
            ' In time mode, "10:30" comes back in the long time form "10:30:00".
            Assert.Equal("10:30:00", dlg.dDateTimeGetValue(0))
            ' Text that cannot be read as a time throws InvalidCastException.
            Assert.Throws(Of InvalidCastException)(Sub() dlg.dDateTimeSetValue(0, "no date"))
        End Using
    End Sub

    <Fact>
    Public Sub AddsCountUpToEightThenAddNothing()
        Dim dlg As New fgDialog.fgDialog
        For i = 0 To 7
            ' Each add returns the new number of rows, 1 through 8.
            Assert.Equal(i + 1, dlg.dText(i, "Text:"))
        Next
        ' A ninth add of any kind returns 0 and adds no row. The height is therefore 25 plus 8
        ' rows of 25.
        Assert.Equal(0, dlg.dNumUpDown(0, "Number:", 0, 9))
        Run(dlg, Sub(frm) Assert.Equal(25 + 8 * 25, frm.Height))
    End Sub

End Class

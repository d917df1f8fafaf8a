Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

' Jobs 1, 2, 13, 14 and 15: the dialog itself, its buttons, close box, moving, border and About.
Public Class DialogTests

    <Fact>
    Public Sub OkCancelDialogShowsTitleSizedToFieldsAndReturnsOk()
        Dim dlg As New fgDialog.fgDialog
        dlg.dInit("Title")
        dlg.dText(0, "Text:")
        dlg.ButtonStyle(dlg.btnOkCancel)
        Dim intResult = Run(dlg, _
            Sub(frm)
                ' The title label is expected to show the title with one leading space.
                Assert.Equal(" Title", Find(frm, "lblDialogTitel").Text)
                ' The height adds 25 for the base, 25 for the single field and 40 for the button
                ' panel; the no-button test expects 25 + 25 and the eight-field test 25 + 8 * 25.
                Assert.Equal(25 + 25 + 40, frm.Height)
                CType(Find(frm, "btn1"), Button).PerformClick()
            End Sub)
        Assert.Equal(1, intResult)
    End Sub

    ''' <summary>
    ''' Each row pairs a style number and a button name with the code ShowDialog must return when
    ''' that button is clicked. For example, style 3 yields 6, 7 and 2 from btn1, btn2 and btn3.
    ''' </summary>
    <Theory>
    <InlineData(0, "btn1", 1)>
    <InlineData(1, "btn2", 2)>
    <InlineData(4, "btn1", 6)>
    <InlineData(4, "btn2", 7)>
    <InlineData(3, "btn1", 6)>
    <InlineData(3, "btn2", 7)>
    <InlineData(3, "btn3", 2)>
    Public Sub EachButtonStyleReturnsItsButtonsCodes(ByVal style As Int32, ByVal button As String, ByVal expected As Int32)
        Dim dlg As New fgDialog.fgDialog
        dlg.ButtonStyle(style)
        Assert.Equal(expected, Run(dlg, Sub(frm) CType(Find(frm, button), Button).PerformClick()))
    End Sub

    <Fact>
    Public Sub WithoutStyleNoButtonsShow()
        Dim dlg As New fgDialog.fgDialog
        dlg.dText(0, "Text:")
        Run(dlg, _
            Sub(frm)
                Assert.False(Find(frm, "pnlButtons").Visible)
                Assert.Equal(25 + 25, frm.Height)
            End Sub)
    End Sub

    <Theory>
    <InlineData("de-DE", "Ja", "Nein", "Abbruch")>
    <InlineData("it-IT", "Si", "No", "Cancella")>
    <InlineData("fr-FR", "Oui", "Non", "Abandon")>
    <InlineData("de-AT", "Yes", "No", "Cancel")>
    Public Sub ButtonCaptionsFollowTheCulture(ByVal name As String, ByVal yes As String, ByVal no As String, ByVal cancel As String)
        ' The dialog is built inside the culture block, but ButtonStyle and Run come after it
        ' ends. The captions are therefore fixed when the dialog is constructed. de-AT gets the
        ' English captions.
        Dim dlg As fgDialog.fgDialog
        Using New Culture(name)
            dlg = New fgDialog.fgDialog
        End Using
        dlg.ButtonStyle(dlg.btnYesNoCancel)
        Run(dlg, _
            Sub(frm)
                Assert.Equal(yes, Find(frm, "btn1").Text)
                Assert.Equal(no, Find(frm, "btn2").Text)
                Assert.Equal(cancel, Find(frm, "btn3").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub CloseBoxReturnsCancel()
        Dim dlg As New fgDialog.fgDialog
        dlg.ButtonStyle(dlg.btnYesNo)
        ' The close box is clicked by raising its OnClick. It must return 2, and this test sets no
        ' Cancel button.
        Assert.Equal(2, Run(dlg, Sub(frm) Raise(Find(frm, "closeBox"), "OnClick", EventArgs.Empty)))
    End Sub

    <Fact>
    Public Sub DraggingTheBackgroundMovesTheDialog()
        Dim dlg As New fgDialog.fgDialog
        Run(dlg, _
            Sub(frm)
                ' The press at (50, 23) and the move to (60, 25) differ by (10, 2), so the form
                ' must shift by exactly that amount.
                Dim pln = Find(frm, "plnMain")
                Dim start = frm.Location
                Raise(pln, "OnMouseDown", Mouse(50, 23))
                Raise(pln, "OnMouseMove", Mouse(60, 25))
                Assert.Equal(New Point(start.X + 10, start.Y + 2), frm.Location)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReleaseKeepsTheDialogBelowTheTitleAndEndsTheDrag()
        Dim dlg As New fgDialog.fgDialog
        Run(dlg, _
            Sub(frm)
                Dim pln = Find(frm, "plnMain")
                ' A right-button press starts no drag, so the move that follows must leave the
                ' form in place.
                Raise(pln, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 50, 23, 0))
                Dim start = frm.Location
                Raise(pln, "OnMouseMove", Mouse(60, 25))
                Assert.Equal(start, frm.Location)

                Raise(pln, "OnMouseDown", Mouse(50, 23))
                ' Dragging 1023 pixels up would put the form far above the screen; on release, the
                ' top is expected to settle at 22 + 5.
                Raise(pln, "OnMouseMove", Mouse(50, -1000))
                Raise(pln, "OnMouseUp", Mouse(50, -1000))
                Assert.Equal(22 + 5, frm.Top)
                ' After the release, further moves without a new press must not move the form
                ' again.
                Raise(pln, "OnMouseMove", Mouse(80, 40))
                Assert.Equal(22 + 5, frm.Top)
            End Sub)
    End Sub

    <Fact>
    Public Sub BorderIsDrawnInBorderColor()
        Dim dlg As New fgDialog.fgDialog
        dlg.BorderColor = Color.Red
        Run(dlg, _
            Sub(frm)
                Using bmp As New Bitmap(frm.Width, frm.Height)
                    frm.DrawToBitmap(bmp, New Rectangle(0, 0, frm.Width, frm.Height))
                    ' The pixel sampled at the left edge, halfway down, must be exactly the border
                    ' color.
                    Assert.Equal(Color.Red.ToArgb, bmp.GetPixel(0, frm.Height \ 2).ToArgb)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim strVersion = GetType(fgDialog.fgDialog).Assembly.GetName.Version.ToString(4)
        Dim shown As String = Nothing
        Dim timer As New Timer With {.Interval = 200}
        ' About is modal, so this tick runs inside its message loop. It takes the newest open
        ' form, joins all its private string fields and closes it so that About returns.
        AddHandler timer.Tick, _
            Sub()
                timer.Stop()
                Dim box = Application.OpenForms(Application.OpenForms.Count - 1)
                For Each field In box.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                    If field.FieldType Is GetType(String) Then shown &= CStr(field.GetValue(box))
                Next
                box.Close()
            End Sub
        timer.Start()
        Dim dlg As New fgDialog.fgDialog
        dlg.About()
        timer.Dispose()
        ' The shown text must contain "v" followed by the four-part assembly version.
        Assert.Contains("v" & strVersion, shown)
    End Sub

End Class

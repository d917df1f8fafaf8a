' Plays the caller's part: builds a dialog, shows it and prints what comes back.
Module Program

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment thread to show a modal dialog.
    ''' </summary>
    <STAThread()> Sub Main()
        Dim dlg As New fgDialog.fgDialog

        dlg.dInit("Example")
        dlg.dText(0, "Name:")
        dlg.dNumUpDown(0, "Age:", 0, 120)
        dlg.dDateTime(0, "Born:", dlg.dDateTimeShort)
        dlg.dRadioBtn(0, New String() {"Tea", "Coffee"})
        dlg.dRadioBtnChecked(0, "Tea", True)
        dlg.ButtonStyle(dlg.btnOkCancel)

        ' ShowDialog blocks until the dialog closes, so the reads below return whatever the user
        ' left in each field.
        Dim intResult As Int32 = dlg.ShowDialog()

        Console.WriteLine("Returned: " & intResult)
        Console.WriteLine("Name: " & dlg.dTextGetValue(0))
        Console.WriteLine("Age: " & dlg.dNumUpDownGetValue(0))
        Console.WriteLine("Born: " & dlg.dDateTimeGetValue(0))
        Console.WriteLine("Drink: " & dlg.dRadioBtnText(0))
    End Sub

End Module

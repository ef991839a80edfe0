Imports Microsoft.Office.Interop

''' <summary>The main window's jobs, behind its registration check: the tests call what the check lets through.</summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Writes a fresh three-sheet workbook holding 2, 3 and 4 links with Sheet2 marked active, and
    ''' opens it through the form's private OpenFileSourceWb.
    ''' </summary>
    Private Shared Function OpenWorkbook() As frmRemoveExcelHyperlinks
        Dim form As New frmRemoveExcelHyperlinks()
        form.txtSourcePath.Text = WriteWorkbook()
        CallPrivate(form, "OpenFileSourceWb")
        Return form
    End Function

    Private Shared Function SaveAndRead(ByVal form As frmRemoveExcelHyperlinks) As String()
        ' Saving writes the form's open workbook back over the same path, so ReadWorkbook sees
        ' what the form changed.
        CType(GetPrivate(form, "m_wb"), Excel.Workbook).Close(SaveChanges:=True)
        Return ReadWorkbook(form.txtSourcePath.Text)
    End Function

    <Fact>
    Public Sub CleaningAllSheetsRemovesEveryHyperlinkAndKeepsTheText()
        Dim form As frmRemoveExcelHyperlinks = OpenWorkbook()
        CallPrivate(form, "CleanWorksheets")
        ' Each entry is a sheet's link count and its first cell's text: no links remain and the
        ' text "link 0" survives.
        Assert.Equal({"0 link 0", "0 link 0", "0 link 0"}, SaveAndRead(form))
    End Sub

    <Fact>
    Public Sub CleaningTheActiveSheetLeavesTheOtherSheetsHyperlinks()
        Dim form As frmRemoveExcelHyperlinks = OpenWorkbook()
        ' The specific-sheet option is expected to be enabled once a workbook is open.
        Assert.True(form.rbtnSpecificSheet.Enabled)
        form.rbtnSpecificSheet.Checked = True
        CallPrivate(form, "CleanWorksheets")
        ' Only Sheet2, the sheet the file marks active, loses its 3 links; the first and third
        ' keep 2 and 4.
        Assert.Equal({"2 link 0", "0 link 0", "4 link 0"}, SaveAndRead(form))
    End Sub

    <Fact>
    Public Sub RegainingFocusReadsTheActiveSheetOnceAWorkbookIsOpen()
        ' m_xlApp is shared with the other tests, which run one at a time, so it is cleared to
        ' make the handler find no active sheet.
        f_Common.m_xlApp = Nothing
        Dim form As New frmRemoveExcelHyperlinks()
        CallPrivate(form, "frmRemoveExcelHyperlinks_Activated", form, EventArgs.Empty)
        Assert.Null(GetPrivate(form, "sheetName"))
        form = OpenWorkbook()
        CallPrivate(form, "frmRemoveExcelHyperlinks_Activated", form, EventArgs.Empty)
        ' Once a workbook is open, the active sheet is the one the file marks active.
        Assert.Equal("Sheet2", GetPrivate(form, "sheetName"))
    End Sub

    <Fact>
    Public Sub ClosingCountsOneUseAndClosesTheWorkbookUnsavedUnlessTheUserQuitExcelFirst()
        ' Starts the use count at 0, so the asserts below read 1 and then 2.
        CleanRegistryKey()
        Dim form As frmRemoveExcelHyperlinks = OpenWorkbook()
        ' With clrRegister set, closing the form counts one use under the form's title.
        SetPrivate(form, "clrRegister", New Class_CheckRegiter(form.Text))
        CallPrivate(form, "CleanWorksheets")
        CallPrivate(form, "frmRemoveExcelHyperlinks_FormClosed", form, New FormClosedEventArgs(CloseReason.UserClosing))
        Assert.Equal(1, New Class_CheckRegiter(form.Text).EvaluateNumOfUses())
        ' The counts 2, 3 and 4 show that closing threw away the cleaning unsaved, and the
        ' asserted Nothing shows the workbook was closed.
        Assert.Equal({"2 link 0", "3 link 0", "4 link 0"}, ReadWorkbook(form.txtSourcePath.Text))
        Assert.Null(CType(GetPrivate(form, "m_app"), Excel.Application).ActiveWorkbook)

        form = OpenWorkbook()
        SetPrivate(form, "clrRegister", New Class_CheckRegiter(form.Text))
        ' Quitting first empties the open workbooks, so the form's Close of its workbook throws a
        ' COMException; the handler is still expected to count the use, bringing it to 2.
        CType(GetPrivate(form, "m_app"), Excel.Application).Quit()
        CallPrivate(form, "frmRemoveExcelHyperlinks_FormClosed", form, New FormClosedEventArgs(CloseReason.UserClosing))
        Assert.Equal(2, New Class_CheckRegiter(form.Text).EvaluateNumOfUses())
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramsInformationOwnedByTheWindow()
        Dim form As New frmRemoveExcelHyperlinks()
        form.AboutToolStripMenuItem.PerformClick()
        ' The About window is expected to be the form's only owned form, its version shown by its
        ' first control, the label.
        Dim about As Form = Assert.Single(form.OwnedForms)
        Assert.Contains(Application.ProductVersion, about.Controls(0).Text)
        about.Close()
    End Sub

    <Fact>
    Public Sub MoreOpensTheWebPageInTheBrowser()
        Dim dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim opened As String = IO.Path.Combine(dir, "opened")
        ' A script named xdg-open, put first on PATH, writes its first argument into the file
        ' "opened", so whichever way the address reaches xdg-open, the test can read it.
        IO.File.WriteAllText(IO.Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & opened & vbLf)
        Environment.SetEnvironmentVariable("PATH", dir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Process.Start(New ProcessStartInfo("chmod", "+x " & IO.Path.Combine(dir, "xdg-open")) With {.UseShellExecute = False}).WaitForExit()
        Dim form As New frmRemoveExcelHyperlinks()
        form.MoreToolStripMenuItem.PerformClick()
        ' The script runs in another process, so the test waits up to 50 times 100 ms, 5 seconds,
        ' for it to write.
        For i As Integer = 1 To 50
            If IO.File.Exists(opened) AndAlso IO.File.ReadAllText(opened) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("https://www.example.com/", IO.File.ReadAllText(opened).Trim())
    End Sub

    <Fact>
    Public Sub RegisterMenuOpensTheRegistrationFormAndCloseClosesIt()
        Dim form As New frmRemoveExcelHyperlinks()
        Dim shown As frmRegister = Nothing
        ' The registration form is expected to open modally, so PerformClick below does not return
        ' until it closes; this timer, ticking inside that form's message loop, finds it and
        ' clicks Close.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   shown = Application.OpenForms.OfType(Of frmRegister)().FirstOrDefault()
                                   If shown IsNot Nothing Then
                                       timer.Stop()
                                       shown.btnClose.PerformClick()
                                   End If
                               End Sub
        timer.Start()
        form.RegisterToolStripMenuItem1.PerformClick()
        Assert.NotNull(shown)
        ' Close is expected to leave the dialog's result as Cancel.
        Assert.Equal(DialogResult.Cancel, shown.DialogResult)
    End Sub
End Class

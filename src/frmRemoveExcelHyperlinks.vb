' Lets the user pick an Excel file, opens it in a new visible Excel instance, and removes
' hyperlinks either from every worksheet or from only the active one. A registration check runs on
' load and sets AppRegistered, and the clean button reads that flag before it does any work. An
' unregistered user gets free uses counted through clrRegister: EvaluateNumOfUses gates each clean
' and UpdateNumOfUses runs when the window closes. Opening a second file first quits the Excel
' started for the previous one, and closing the window discards the workbook's changes and quits
' Excel.
Imports Microsoft.Office.Interop

Public Class frmRemoveExcelHyperlinks

    ''' <summary>
    ''' Excel instance started by OpenFileSourceWb; it stays Nothing until a file has been opened
    ''' and is replaced on each later open.
    ''' </summary>
    Private m_app As Excel.Application
    Private clrRegister As Class_CheckRegiter

    ''' <summary>
    ''' Set only in the Load handler; it decides whether clicking clean consumes a free use and
    ''' whether closing the window updates the use count.
    ''' </summary>
    Private AppRegistered As Boolean

    Private AppPath As String

    ''' <summary>
    ''' Workbook opened by this window; CleanWorksheets leaves without doing anything in all-sheets
    ''' mode while this is Nothing.
    ''' </summary>
    Private m_wb As Excel.Workbook
    Private m_ws As Excel.Worksheet
    Private addr1 As String
    Private addr2 As String
    Private sheetName As String
    Private sheetAll As String

    Private Sub frmRemoveExcelHyperlinks_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Check whether the application is registered.
        clrRegister = New Class_CheckRegiter(Me.Text)
        ' Only status 0 counts as registered; every other status, including unknown values, clears
        ' the flag and opens the registration form modally, so Load waits until that form closes.
        Select Case clrRegister.CheckStatus()
            Case 0
                AppRegistered = True
                MsgBox("欢迎使用！")
            Case 1
                AppRegistered = False

                MsgBox("应用未经注册！" & vbCrLf &
                       "该加载项只有一次使用机会！")
                MsgBox("请联系QQ:12345678获取序列号。稍后，将为您启动注册窗体！")

                Dim rgForm As New frmRegister(Me.Text)
                rgForm.ShowDialog()

            Case 2
                AppRegistered = False

                MsgBox("对不起，您的注册期限已到！")
                MsgBox("请联系QQ:12345678获取序列号。稍后，将为您启动注册窗体！")

                Dim rgForm As New frmRegister(Me.Text)
                rgForm.ShowDialog()

            Case 3
                AppRegistered = False

                MsgBox("对不起，您的注册期限已到！")
                MsgBox("请联系QQ:12345678获取序列号。稍后，将为您启动注册窗体！")

                Dim rgForm As New frmRegister(Me.Text)
                rgForm.ShowDialog()

            Case 4
                AppRegistered = False

                MsgBox("未经注册，您只能使用一次！")
                MsgBox("请联系QQ:12345678获取序列号。稍后，将为您启动注册窗体！")

                Dim rgForm As New frmRegister(Me.Text)
                rgForm.ShowDialog()

            Case Else
                AppRegistered = False
                MsgBox("找不到软件注册信息！")
                MsgBox("请联系QQ:12345678获取序列号。稍后，将为您启动注册窗体！")

                Dim rgForm As New frmRegister(Me.Text)
                rgForm.ShowDialog()

        End Select
    End Sub

    Private Sub frmRemoveExcelHyperlinks_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The use count is updated only for an unregistered copy, once per time the window closes.
        If AppRegistered = False Then
            clrRegister.UpdateNumOfUses()
        End If

        ' The user may already have closed the workbook or quit Excel from Excel's window.
        If Not m_wb Is Nothing Then
            Try
                ' Changes are discarded without a prompt, so hyperlink removals that were not
                ' saved inside Excel are lost.
                m_wb.Close(SaveChanges:=False)
            Catch ex As Runtime.InteropServices.COMException
            End Try
        End If

        QuitExcel()
    End Sub

    ''' <summary>
    ''' Quits the Excel that the window started, unless the user quit it already.
    ''' </summary>
    Private Sub QuitExcel()
        If m_app IsNot Nothing Then
            ' m_app is not reset to Nothing after Quit, so a call on an instance that is already
            ' gone ends up in this Catch.
            Try
                m_app.Quit()
            Catch ex As Runtime.InteropServices.COMException
            End Try
        End If
    End Sub

    Private Sub MoreToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MoreToolStripMenuItem.Click
        ' m_app is still Nothing here if no workbook has been opened yet.
        Dim toolbox As New Class_AboutMore(m_app)
        toolbox.OpenMoreWebPage()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim aboutme As New Class_AboutMore(m_app)
        aboutme.Show(Me)
    End Sub

    Private Sub btnOpenExcelFile_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenExcelFile.Click
        OpenFileDialog1.Filter = "Excel工作簿 (*.xlsx;*.xlsm)|*.xlsx;*.xlsm|Excel 97-2003 工作簿 (*.xls)|*.xls|所有文件(*.*)|*.*"
        OpenFileDialog1.Title = "打开Excel文件"

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtSourcePath.Text = OpenFileDialog1.FileName
            OpenFileSourceWb()
        End If

    End Sub

    Private Sub OpenFileSourceWb()
        ' An empty path does nothing; a path with an unrecognised extension only shows the message
        ' from f_CheckFileExtOK.
        If Not txtSourcePath.Text = "" Then
            Dim FileExtStr As String = f_GetFileExt(txtSourcePath.Text)
            Dim XlFileFormat As Microsoft.Office.Interop.Excel.XlFileFormat

            If f_CheckFileExtOK(FileExtStr, XlFileFormat) = True Then

                ' The Excel started for an earlier workbook quits first.
                QuitExcel()
                ' Each open gets a fresh instance that holds only this workbook, so ActiveWorkbook
                ' below is the file just opened.
                m_app = New Microsoft.Office.Interop.Excel.Application
                m_app.DisplayAlerts = True
                '  Open up the workbook.
                m_app.Workbooks.Open(txtSourcePath.Text)
                ' Stores the same instance in f_Common so that code outside this form reaches the
                ' Excel this window started.
                f_Common.m_xlApp = m_app

                m_app.ScreenUpdating = True
                m_app.AskToUpdateLinks = True
                m_app.Visible = True

                m_wb = m_app.ActiveWorkbook
                InitCheckBox()

            End If

        End If
    End Sub

    Private Function f_CheckFileExtOK(ByVal ExtStr As String, ByVal XlFileFormat As Excel.XlFileFormat) As Boolean
        ' Lowercasing makes the match case-insensitive: "Report.XLS" gives ".xls" and is accepted.
        ' ".xlsb" is accepted too, although the dialog filter reaches it only through the
        ' all-files entry.
        Dim MyStr As String = ExtStr.ToLower
        Dim ret As Boolean = True

        Select Case MyStr
            Case ".xlsx"
                XlFileFormat = Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookDefault

            Case ".xlsm"
                XlFileFormat = Microsoft.Office.Interop.Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled

            Case ".xlsb"

                XlFileFormat = Microsoft.Office.Interop.Excel.XlFileFormat.xlExcel12

            Case ".xls"

                XlFileFormat = Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookNormal

            Case Else

                ret = False
                MsgBox("该文件格式不正确！请打开正确的Excel工作簿文件再试！")

        End Select
        Return ret

    End Function

    Private Sub InitCheckBox()
        ' The specific-sheet option becomes available only after a workbook has been opened.
        rbtnSpecificSheet.Enabled = True

    End Sub

    Private Sub btnClean_Click(sender As System.Object, e As System.EventArgs) Handles btnClean.Click
        If AppRegistered = True Then

            Call CleanWorksheets()

        ElseIf AppRegistered = False Then

            ' A result of 0 allows one more clean, a positive result means the free uses are gone,
            ' and -2 reports an evaluation error; any other negative value makes the click do
            ' nothing.
            Dim MyVal As Integer = clrRegister.EvaluateNumOfUses()

            If MyVal = 0 Then
                MsgBox("欢迎使用本软件加载项！")

                Call CleanWorksheets()

            ElseIf MyVal > 0 Then
                MsgBox("您使用的免费次数已到！" & vbCrLf &
                       "若您需要再次使用该软件加载项，请购买注册苡加载项！")
                MsgBox("请联系QQ:12345678获取序列号。稍后，将为您启动注册窗体！")

                Dim rgForm As New frmRegister(Me.Text)
                rgForm.ShowDialog()
                Exit Sub

            ElseIf MyVal = -2 Then

                MsgBox("在执行免费次数是否已到的判断预算出现了问题。请尝试重启excel再试！" & vbCrLf &
                "若问题依旧，请联系于作者讨论！")
            End If
        End If
    End Sub

    Private Sub CleanWorksheets()

        If rbtnAllSheets.Checked Then
            If m_wb Is Nothing Then Exit Sub
            ' The field m_ws is reused as the loop variable. Worksheets excludes chart sheets, so
            ' those are never passed to fRemoveOneSheetHyperLink.
            For Each m_ws In m_wb.Worksheets
                fRemoveOneSheetHyperLink(m_ws)
            Next
        Else
            ' The active sheet of the workbook that the window opened.
            Call fRemoveOneSheetHyperLink(f_Common.f_GetActiveWs)
        End If

    End Sub

    Private Sub frmRemoveExcelHyperlinks_Activated(sender As System.Object, e As System.EventArgs) Handles Me.Activated
        Dim activeWs As Excel.Worksheet = f_Common.f_GetActiveWs()
        ' Runs every time the window regains focus, so sheetName tracks whichever sheet is active
        ' when the user comes back from Excel; it is left unchanged when there is no active sheet.
        If activeWs IsNot Nothing Then sheetName = activeWs.Name
    End Sub

    Private Sub RegisterToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles RegisterToolStripMenuItem1.Click
        Dim rgForm As New frmRegister(Me.Text)
        rgForm.ShowDialog()
    End Sub

    Private Sub btnMore_Click(sender As System.Object, e As System.EventArgs)
        Dim shtCnt As Integer = m_wb.Windows.Count
    End Sub

    Private Sub ChkAllCheckBoxes()
        Dim chkBox As CheckBox

        If chkSelectAll.Checked = True Then
            ' Controls lists only the direct children of GroupBox1, so check boxes inside nested
            ' containers are not changed.
            For Each chkBox In GroupBox1.Controls.OfType(Of CheckBox)
                chkBox.Checked = True
            Next
        Else
            For Each chkBox In GroupBox1.Controls.OfType(Of CheckBox)
                chkBox.Checked = False
            Next
        End If

    End Sub

End Class

Imports Microsoft.Office.Interop

Public Class Class_AboutMore

    Private Const MoreWebPage As String = "https://www.example.com/"

    Private m_app As Excel.Application

    Public Sub New(ByVal app As Excel.Application)
        m_app = app
    End Sub

    ''' <summary>
    ''' Shows the program's product name, version and company in a window owned by owner.
    ''' </summary>
    Public Sub Show(ByVal owner As IWin32Window)
        Dim frmAbout As New Form With {.Text = "关于", .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .FormBorderStyle = FormBorderStyle.FixedToolWindow, .StartPosition = FormStartPosition.CenterParent}
        frmAbout.Controls.Add(New Label With {.AutoSize = True, .Padding = New Padding(12),
            .Text = Application.ProductName & vbCrLf & "版本 " & Application.ProductVersion & vbCrLf & Application.CompanyName})
        frmAbout.Show(owner)
    End Sub

    Public Sub OpenMoreWebPage()
        Try
            Process.Start(MoreWebPage)
        Catch ex As ComponentModel.Win32Exception
            ' Mono on Linux opens no address by itself: the desktop's xdg-open does.
            Process.Start("xdg-open", MoreWebPage)
        End Try
    End Sub

End Class

Imports Microsoft.Office.Interop

Module f_Common

    ''' <summary>
    ''' The Excel application that the main window opened its workbook in.
    ''' </summary>
    Public m_xlApp As Excel.Application

    ''' <summary>
    ''' The extension with its dot, such as ".xlsx".
    ''' </summary>
    Public Function f_GetFileExt(ByVal FilePath As String) As String
        Return IO.Path.GetExtension(FilePath)
    End Function

    ''' <summary>
    ''' The active worksheet, or Nothing while no workbook is open.
    ''' </summary>
    Public Function f_GetActiveWs() As Excel.Worksheet
        If m_xlApp Is Nothing Then Return Nothing
        Return m_xlApp.ActiveSheet
    End Function

    Public Sub fRemoveOneSheetHyperLink(ByVal ws As Excel.Worksheet)
        ws.Hyperlinks.Delete()
    End Sub

End Module

' Stand-in for Microsoft Excel's interop assembly: Excel is a host program that can't run here.
' It holds only the members that src/ calls, reads and writes the real workbook with NPOI
' (.xls, .xlsx, .xlsm), and prints to standard output what Excel's window would show.
Imports System.IO
Imports System.Runtime.InteropServices
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Public Enum XlFileFormat
    xlWorkbookNormal = -4143
    xlExcel12 = 50
    xlWorkbookDefault = 51
    xlOpenXMLWorkbookMacroEnabled = 52
End Enum

Public Class Application
    Public Property DisplayAlerts As Boolean
    Public Property ScreenUpdating As Boolean
    Public Property AskToUpdateLinks As Boolean
    Public Property Visible As Boolean
    Public ReadOnly Property Workbooks As New Workbooks

    Public ReadOnly Property ActiveWorkbook As Workbook
        Get
            Return Workbooks.Active
        End Get
    End Property

    ''' <summary>The sheet that the active workbook's file marks active.</summary>
    Public ReadOnly Property ActiveSheet As Worksheet
        Get
            If ActiveWorkbook Is Nothing Then Return Nothing
            Return ActiveWorkbook.Worksheets(ActiveWorkbook.Book.ActiveSheetIndex)
        End Get
    End Property

    Private m_Quit As Boolean

    ''' <summary>Excel closes its workbooks unsaved; once it has quit, a call to it fails as COM reports it.</summary>
    Public Sub Quit()
        If m_Quit Then Throw New COMException("The RPC server is unavailable.", &H800706BA)
        m_Quit = True
        Workbooks.Clear()
        Console.WriteLine("Excel quit")
    End Sub
End Class

Public Class Workbooks
    Private ReadOnly m_Open As New List(Of Workbook)

    Friend ReadOnly Property Active As Workbook
        Get
            Return m_Open.LastOrDefault()
        End Get
    End Property

    Friend Function Remove(ByVal wb As Workbook) As Boolean
        Return m_Open.Remove(wb)
    End Function

    Friend Sub Clear()
        m_Open.Clear()
    End Sub

    Public Function Open(ByVal Filename As String) As Workbook
        If Path.GetExtension(Filename).ToLower = ".xlsb" Then
            Throw New NotSupportedException(".xlsb workbooks open only in real Excel, not in this stand-in: " & Filename)
        End If
        Dim wb As New Workbook(Me, Filename)
        m_Open.Add(wb)
        Console.WriteLine("Opened " & Filename)
        For Each ws As Worksheet In wb.Worksheets
            Console.WriteLine("{0}: {1} hyperlinks", ws.Name, ws.Sheet.GetHyperlinkList().Count)
        Next
        Return wb
    End Function
End Class

Public Class Workbook
    Private ReadOnly m_Owner As Workbooks
    Private ReadOnly m_FileName As String
    Friend ReadOnly Book As IWorkbook
    Public ReadOnly Property Worksheets As IReadOnlyList(Of Worksheet)
    Public ReadOnly Property Windows As New Windows

    Friend Sub New(ByVal owner As Workbooks, ByVal fileName As String)
        m_Owner = owner
        m_FileName = fileName
        Using fs As FileStream = File.OpenRead(fileName)
            Book = WorkbookFactory.Create(fs)
        End Using
        Worksheets = Enumerable.Range(0, Book.NumberOfSheets).Select(Function(i) New Worksheet(Book.GetSheetAt(i))).ToList()
    End Sub

    ''' <summary>A workbook already closed, by the user or by Excel quitting, is disconnected, as COM reports it.</summary>
    Public Sub Close(Optional ByVal SaveChanges As Boolean = False)
        If Not m_Owner.Remove(Me) Then Throw New COMException("The object invoked has disconnected from its clients.", &H80010108)
        If SaveChanges Then
            Using fs As New FileStream(m_FileName, FileMode.Create)
                Book.Write(fs)
            End Using
        End If
        Book.Close()
        Console.WriteLine("Closed {0} ({1})", m_FileName, If(SaveChanges, "saved", "not saved"))
    End Sub
End Class

''' <summary>A workbook opened here shows in one window.</summary>
Public Class Windows
    Public ReadOnly Property Count As Integer = 1
End Class

Public Class Worksheet
    Friend ReadOnly Sheet As ISheet
    Public ReadOnly Property Hyperlinks As Hyperlinks

    Friend Sub New(ByVal sheet As ISheet)
        Me.Sheet = sheet
        Hyperlinks = New Hyperlinks(sheet)
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Sheet.SheetName
        End Get
    End Property
End Class

Public Class Hyperlinks
    Private ReadOnly m_Sheet As ISheet

    Friend Sub New(ByVal sheet As ISheet)
        m_Sheet = sheet
    End Sub

    ''' <summary>Removes every hyperlink of the sheet; the cells keep their text.</summary>
    Public Sub Delete()
        Dim links As List(Of IHyperlink) = m_Sheet.GetHyperlinkList()
        For Each link As IHyperlink In links
            CellUtil.GetCell(CellUtil.GetRow(link.FirstRow, m_Sheet), link.FirstColumn).RemoveHyperlink()
        Next
        Console.WriteLine("{0}: {1} hyperlinks deleted", m_Sheet.SheetName, links.Count)
    End Sub
End Class

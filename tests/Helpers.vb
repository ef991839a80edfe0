Imports System.Reflection
Imports Microsoft.Win32
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Reaches the private members of the program's forms and sets up what a test starts from.</summary>
Module Helpers

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

    Public Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    Public Sub SetPrivate(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    ''' <summary>
    ''' Empties the registry of the tests' own home (test.runsettings) and gives the program's key
    ''' as Class_CheckRegiter names it, so that the test starts from a fresh install.
    ''' </summary>
    Public Function CleanRegistryKey() As String
        Assert.Equal("/tmp/RemoveExcelHyperlinks_zh.tests", Environment.GetFolderPath(Environment.SpecialFolder.Personal))
        Registry.CurrentUser.DeleteSubKeyTree("Software", False)
        Dim app As Assembly = GetType(Class_CheckRegiter).Assembly
        Return "Software\" & app.GetCustomAttribute(Of AssemblyCompanyAttribute)().Company & "\" &
            app.GetCustomAttribute(Of AssemblyProductAttribute)().Product & "\" &
            app.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion
    End Function

    ''' <summary>A workbook of three sheets, sheet i holding i + 1 linked cells; the second sheet is marked active.</summary>
    Public Function WriteWorkbook() As String
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".XLSX")
        Dim wb As New XSSFWorkbook()
        For s As Integer = 0 To 2
            Dim sheet As ISheet = wb.CreateSheet("Sheet" & (s + 1))
            For r As Integer = 0 To s + 1
                Dim cell As ICell = sheet.CreateRow(r).CreateCell(0)
                cell.SetCellValue("link " & r)
                cell.Hyperlink = New XSSFHyperlink(HyperlinkType.Url) With {.Address = "https://example.com/" & r}
            Next
        Next
        wb.SetActiveSheet(1)
        Using fs As New IO.FileStream(fileName, IO.FileMode.Create)
            wb.Write(fs)
        End Using
        Return fileName
    End Function

    ''' <summary>Each sheet's hyperlink count and first cell's text, as the file on disk holds them.</summary>
    Public Function ReadWorkbook(ByVal fileName As String) As String()
        Using fs As IO.FileStream = IO.File.OpenRead(fileName)
            Dim wb As IWorkbook = WorkbookFactory.Create(fs)
            Return Enumerable.Range(0, wb.NumberOfSheets).Select(
                Function(i) wb.GetSheetAt(i).GetHyperlinkList().Count & " " & wb.GetSheetAt(i).GetRow(0).GetCell(0).StringCellValue).ToArray()
        End Using
    End Function
End Module

Imports BEACHfx

''' <summary>
''' A governor (TestGovernor) holding projects made by the program's CreateNewProject from the
''' shipped templates; Open makes one current and links its tables (checkDatabase), as the project
''' manager does. Files written here use the program's path form (folder\name).
''' </summary>
Public Class TestProjects
    Implements IDisposable

    Public ReadOnly Gov As New TestGovernor()

    ''' <summary>Creates project strName (not opened) and returns its ProjectsID.</summary>
    Public Function Create(ByVal strName As String) As Integer
        Dim strFolder As String = Gov.Folder
        Using New MessageBoxAnswers("No")
            CreateNewProject(strName, strFolder)
        End Using
        Return CInt(Gov.Scalar("SELECT ProjectsID FROM tblProjects WHERE ProjectName = ?", strName))
    End Function

    Public Sub Open(ByVal intProjectID As Integer)
        Using New MessageBoxAnswers()
            Assert.True(checkDatabase(intProjectID))
        End Using
    End Sub

    ''' <summary>Runs statements through the governor's links to the current project.</summary>
    Public Sub Exec(ByVal ParamArray strStatements() As String)
        For Each strSQL As String In strStatements
            Gov.Scalar(strSQL)
        Next
    End Sub

    ''' <summary>Writes a file beside the governor and returns its path as the program writes paths.</summary>
    Public Function WriteFile(ByVal strName As String, ByVal ParamArray strLines() As String) As String
        File.WriteAllLines(Path.Combine(Gov.Folder, strName), strLines)
        Return Gov.Folder & "\" & strName
    End Function

    ''' <summary>Writes a one-sheet workbook (Office Open XML, which the Excel driver reads) beside the governor; a cell that parses as a number is a number.</summary>
    Public Function WriteWorkbook(ByVal strName As String, ByVal strSheet As String, ByVal ParamArray strRows() As String) As String
        Const MAIN As String = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
        Const RELS As String = "http://schemas.openxmlformats.org/package/2006/relationships"
        Const DOCREL As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
        Dim strParts As String = Path.Combine(Gov.Folder, strName & ".parts")
        Dim dblValue As Double
        Dim strSheetXml = String.Concat(strRows.Select(Function(r, i) "<row r=""" & (i + 1) & """>" & String.Concat(r.Split(","c).Select(Function(c, j)
            Dim strRef As String = ChrW(65 + j) & (i + 1)
            Return If(Double.TryParse(c, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblValue),
                      "<c r=""" & strRef & """><v>" & c & "</v></c>", "<c r=""" & strRef & """ t=""inlineStr""><is><t>" & c & "</t></is></c>")
        End Function)) & "</row>"))
        For Each kv In New Dictionary(Of String, String) From {
            {"[Content_Types].xml", "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/></Types>"},
            {"_rels/.rels", "<Relationships xmlns=""" & RELS & """><Relationship Id=""rId1"" Type=""" & DOCREL & "/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"},
            {"xl/workbook.xml", "<workbook xmlns=""" & MAIN & """ xmlns:r=""" & DOCREL & """><sheets><sheet name=""" & strSheet & """ sheetId=""1"" r:id=""rId1""/></sheets></workbook>"},
            {"xl/_rels/workbook.xml.rels", "<Relationships xmlns=""" & RELS & """><Relationship Id=""rId1"" Type=""" & DOCREL & "/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"},
            {"xl/worksheets/sheet1.xml", "<worksheet xmlns=""" & MAIN & """><sheetData>" & strSheetXml & "</sheetData></worksheet>"}}
            Dim strFile As String = Path.Combine(strParts, kv.Key)
            Directory.CreateDirectory(Path.GetDirectoryName(strFile))
            File.WriteAllText(strFile, "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" & kv.Value)
        Next
        IO.Compression.ZipFile.CreateFromDirectory(strParts, Path.Combine(Gov.Folder, strName))
        Return Gov.Folder & "\" & strName
    End Function

    ''' <summary>The rows of a query (through the current project's links), each row's values joined by "|".</summary>
    Public Function Rows(ByVal strSQL As String) As String()
        Dim asmProgram = GetType(clsFormInstances).Assembly
        Dim cnt As Object = Activator.CreateInstance(asmProgram.GetType("System.Data.OleDb.OleDbConnection"), "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath)
        Dim lstRows As New List(Of String)
        Try
            cnt.Open()
            Dim cmd As Object = Activator.CreateInstance(asmProgram.GetType("System.Data.OleDb.OleDbCommand"), strSQL, cnt)
            Dim rdr As IDataReader = cmd.ExecuteReader()
            While rdr.Read()
                lstRows.Add(String.Join("|", Enumerable.Range(0, rdr.FieldCount).Select(Function(i) Convert.ToString(rdr.GetValue(i), Globalization.CultureInfo.InvariantCulture))))
            End While
            rdr.Close()
        Finally
            cnt.Close()
        End Try
        Return lstRows.ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Gov.Dispose()
    End Sub
End Class

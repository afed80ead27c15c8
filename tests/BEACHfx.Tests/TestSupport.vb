Imports BEACHfx

''' <summary>
''' A governor made from the shipped template in a folder of its own, set as the program's database
''' (strDatabaseFilePath), as a first start does.
''' </summary>
Public Class TestGovernor
    Implements IDisposable

    Public ReadOnly Folder As String

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "BEACHfxTest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        File.Copy(Path.Combine(Application.StartupPath, "Data", "Gov", "Governor.mdb"), Path.Combine(Folder, "Governor.mdb"))
        strDatabaseFilePath = Folder & "\Governor.mdb"
        strProjectName = ""
    End Sub

    ''' <summary>Runs a query through the program's OleDb (its linked tables included) and returns the first value.</summary>
    Public Function Scalar(ByVal strSQL As String, ByVal ParamArray objValues() As Object) As Object
        ' The program's OleDb classes (stubs/Jet) share their names with System.Data's: reach them late-bound.
        Dim asmProgram = GetType(clsFormInstances).Assembly
        Dim cnt As Object = Activator.CreateInstance(asmProgram.GetType("System.Data.OleDb.OleDbConnection"), "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabaseFilePath)
        Try
            cnt.Open()
            Dim cmd As Object = Activator.CreateInstance(asmProgram.GetType("System.Data.OleDb.OleDbCommand"), strSQL, cnt)
            For Each objValue As Object In objValues
                cmd.Parameters.AddWithValue("p", objValue)
            Next
            Return cmd.ExecuteScalar()
        Finally
            cnt.Close()
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        strDatabaseFilePath = ""
        strProjectName = ""
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class

''' <summary>
''' Answers the program's message boxes and its error dialog (frmErrorMessage) during a test: each one that
''' opens is recorded (its texts) and closed by clicking the button whose caption is next in the queue
''' ("Yes", "No", "OK" ...), or OK.
''' </summary>
Public Class MessageBoxAnswers
    Implements IDisposable

    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly m_queAnswers As New Queue(Of String)
    Private WithEvents m_tmr As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray strAnswers() As String)
        For Each strAnswer As String In strAnswers
            m_queAnswers.Enqueue(strAnswer)
        Next
        m_tmr.Start()
    End Sub

    Private Sub m_tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmr.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not (frm.GetType().Name.Contains("MessageBox") OrElse TypeOf frm Is frmErrorMessage) OrElse Not frm.Visible Then Continue For
            Shown.Add(String.Join(" ", AllTexts(frm)))
            Dim strAnswer As String = If(m_queAnswers.Count > 0, m_queAnswers.Dequeue(), "OK")
            For Each btn As Button In AllControls(frm).OfType(Of Button)()
                If btn.Text.Replace("&", "") = strAnswer Then btn.PerformClick() : Exit For
            Next
        Next
    End Sub

    Private Shared Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        Return ctl.Controls.Cast(Of Control)().SelectMany(Function(c) New Control() {c}.Concat(AllControls(c)))
    End Function

    Private Shared Function AllTexts(ByVal frm As Form) As IEnumerable(Of String)
        Dim lstTexts As New List(Of String) From {frm.Text}
        lstTexts.AddRange(AllControls(frm).OfType(Of TextBox)().Select(Function(t) t.Text))
        ' Mono's message box paints its text: read the field that holds it.
        For Each fld In frm.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If fld.FieldType Is GetType(String) Then lstTexts.Add(CStr(fld.GetValue(frm)))
        Next
        Return lstTexts.Where(Function(s) Not String.IsNullOrEmpty(s))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_tmr.Stop()
        m_tmr.Dispose()
    End Sub
End Class

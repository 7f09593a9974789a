Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives the real MainScr window the way a user does: files laid out in the application folder
' (the folder that holds SetConfig.exe), buttons clicked by name, and the program's dialogs
' (message boxes, input boxes, file dialogs) answered through the screen by a timer.
Public NotInheritable Class Driver
    Implements IDisposable

    Public Shared ReadOnly AppFolder As String = Path.GetDirectoryName(New Uri(GetType(MainScr).Assembly.CodeBase).LocalPath)
    ' As the program spells it: Mono keeps one open key for each spelling.
    Public Const InstanceNames As String = "Software\Microsoft\Microsoft SQL Server\Instance Names\SQL\"

    ' A folder of the test's own: the SQL Server stand-in's instances, the desktop, backups.
    Public ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "setconfig-test-" & Guid.NewGuid().ToString("N"))
    Public Form As MainScr
    ' "caption: text" of each dialog the program showed, in order.
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly m_Before As New HashSet(Of String)(Directory.GetFileSystemEntries(AppFolder))
    Private ReadOnly m_Answers As New Queue(Of String)
    ' How many ticks each dialog has been seen; it is answered on its second, once it is up.
    Private ReadOnly m_Ticks As New Dictionary(Of Form, Integer)
    Private ReadOnly m_Pressed As New Dictionary(Of Form, Button)
    Private m_Unexpected As String

    ' Mono's registry for the tests and the application folder, both cleared at the start of a run.
    Shared Sub New()
        Dim registryFolder As String = Path.Combine(Path.GetTempPath(), "setconfig-test-registry")
        If Directory.Exists(registryFolder) Then Directory.Delete(registryFolder, True)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registryFolder)
        ' What an interrupted run left in the application folder.
        For Each file As String In Directory.GetFiles(AppFolder).Where(Function(f) {".txt", ".mdf", ".ldf", ".Config"}.Any(Function(x) f.EndsWith(x, StringComparison.Ordinal)))
            IO.File.Delete(file)
        Next
        If Directory.Exists(Path.Combine(AppFolder, "ProServeWeb")) Then Directory.Delete(Path.Combine(AppFolder, "ProServeWeb"), True)
    End Sub

    ' Runs a test on a thread of its own, as the window's UI thread.
    Public Shared Sub Run(ByVal body As Action(Of Driver))
        Dim failure As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 Try
                                     Using d As New Driver()
                                         body(d)
                                     End Using
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub New()
        Directory.CreateDirectory(Path.Combine(Work, "Desktop"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Path.Combine(Work, "Desktop"))
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_ROOT", Path.Combine(Work, "sql"))
    End Sub

    ' Writes a file of the application folder (or any path) with the given lines.
    Public Function Write(ByVal name As String, ByVal ParamArray lines() As String) As String
        Dim file As String = Path.Combine(AppFolder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ' A SQLite data file (a catalog's .mdf) in the application folder made by the statements,
    ' with its _log.ldf beside it.
    Public Function Catalog(ByVal name As String, ByVal ParamArray statements() As String) As String
        Dim file As String = Path.Combine(AppFolder, name & ".mdf")
        For Each statement As String In statements
            Query(file, statement)
        Next
        If statements.Length = 0 Then Query(file, "CREATE TABLE Placeholder (id INTEGER)")
        IO.File.WriteAllText(Path.Combine(AppFolder, name & "_log.ldf"), "")
        Return file
    End Function

    ' The rows the statement gives, each row's values joined by "|".
    Public Shared Function Query(ByVal file As String, ByVal statement As String, ByVal ParamArray values() As Object) As List(Of String)
        Dim rows As New List(Of String)
        Using connection As New SqliteConnection("Data Source=" & file), cmd As SqliteCommand = connection.CreateCommand()
            connection.Open()
            cmd.CommandText = statement
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Using reader As SqliteDataReader = cmd.ExecuteReader()
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    rows.Add(String.Join("|", row))
                End While
            End Using
        End Using
        Return rows
    End Function

    ' A stand-in SQL Server instance of this computer, registered where Load looks for it.
    Public Function Instance(ByVal name As String) As String
        Dim folder As String = Path.Combine(Work, "sql", name)
        Directory.CreateDirectory(folder)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(InstanceNames)
            key.SetValue(name, "MSSQL." & name)
        End Using
        Return folder
    End Function

    ' The databases attached to a stand-in instance: "name|data file|log file".
    Public Function Attached(ByVal instanceName As String) As List(Of String)
        Dim master As String = Path.Combine(Work, "sql", instanceName, "master.sqlite")
        If Not IO.File.Exists(master) Then Return New List(Of String)
        Return Query(master, "SELECT name, data_file, log_file FROM databases ORDER BY rowid")
    End Function

    ' Opens the window as the program does (again: closing the one before) and lets it load.
    Public Sub Start()
        If Form IsNot Nothing Then Form.Dispose()
        Form = New MainScr()
        Form.Show()
        Application.DoEvents()
    End Sub

    Public Function Control(ByVal name As String) As Control
        Return Form.Controls.Find(name, True).Single()
    End Function

    Public Function Text(ByVal name As String) As String
        Return Control(name).Text
    End Function

    Public Function Enabled(ByVal name As String) As Boolean
        Return Control(name).Enabled
    End Function

    ' Clicks a button or a check box by name. Each answer is for the next dialog, in order: the
    ' text of the button to press ("Yes", "No", "OK", "Cancel"), "=text" to type into an input box
    ' before OK, or a file path to pick in a file dialog.
    Public Sub Click(ByVal name As String, ByVal ParamArray answers() As String)
        Array.ForEach(answers, AddressOf m_Answers.Enqueue)
        m_Unexpected = Nothing
        Using timer As New Windows.Forms.Timer()
            timer.Interval = 100
            AddHandler timer.Tick, AddressOf Answer
            timer.Start()
            Dim target As Control = Control(name)
            If TypeOf target Is Button Then
                DirectCast(target, Button).PerformClick()
            Else
                GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
            End If
            timer.Stop()
        End Using
        Application.DoEvents()
        Assert.True(m_Unexpected Is Nothing, "unexpected dialog " & m_Unexpected)
        Assert.True(m_Answers.Count = 0, "dialogs not shown for: " & String.Join(", ", m_Answers))
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If dialog Is Form OrElse Not dialog.Visible Then Continue For
            Dim ticks As Integer = If(m_Ticks.ContainsKey(dialog), m_Ticks(dialog), 0) + 1
            m_Ticks(dialog) = ticks
            Dim buttons As List(Of Button) = dialog.Controls.OfType(Of Button)().ToList()
            If ticks = 2 Then
                Dim field As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim message As String = If(field IsNot Nothing, CStr(field.GetValue(dialog)), String.Join(" ", dialog.Controls.OfType(Of Label)().Select(Function(l) l.Text)))
                Seen.Add(dialog.Text & ": " & message)
                Dim answer As String
                If m_Answers.Count > 0 Then
                    answer = m_Answers.Dequeue()
                Else
                    m_Unexpected = Seen.Last()
                    answer = buttons.Last().Text
                End If
                If answer.StartsWith("=") Then
                    dialog.Controls.OfType(Of TextBox)().Single().Text = answer.Substring(1)
                    answer = "OK"
                ElseIf answer.StartsWith("/") Then
                    dialog.Controls.OfType(Of ComboBox)().Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = answer
                    answer = "Open"
                End If
                m_Pressed(dialog) = buttons.First(Function(b) b.Text.Replace("&", "") = answer)
            ElseIf ticks Mod 20 <> 2 Then
                Continue For
            ElseIf ticks > 300 Then
                ' Still up after half a minute: the run fails instead of hanging.
                m_Unexpected = "still open: " & dialog.Text
                m_Pressed(dialog) = buttons.Last()
            End If
            ' Pressed again every two seconds while the dialog stays up.
            m_Pressed(dialog).PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing Then Form.Dispose()
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(InstanceNames)
            Array.ForEach(key.GetValueNames(), AddressOf key.DeleteValue)
        End Using
        For Each entry As String In Directory.GetFileSystemEntries(AppFolder)
            If m_Before.Contains(entry) Then Continue For
            If Directory.Exists(entry) Then Directory.Delete(entry, True) Else IO.File.Delete(entry)
        Next
        If Directory.Exists(Work) Then Directory.Delete(Work, True)
    End Sub

End Class

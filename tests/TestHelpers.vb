Imports System.IO
Imports System.Reflection
Imports Npgsql

''' <summary>
''' Shared test helpers: the local server from the settings that scripts/test.sh passes in, the form
''' as the program shows it, closing of its message boxes, and a record of the stand-ins' calls.
''' </summary>
Module TestHelpers

    Public ReadOnly Host As String = Environment.GetEnvironmentVariable("TEST_PG_HOST")
    Public ReadOnly Port As String = Environment.GetEnvironmentVariable("TEST_PG_PORT")
    Public ReadOnly User As String = Environment.GetEnvironmentVariable("TEST_PG_USER")
    Public ReadOnly Password As String = Environment.GetEnvironmentVariable("TEST_PG_PASSWORD")
    Public ReadOnly DbName As String = Environment.GetEnvironmentVariable("TEST_PG_DB")

    Private mRecordFolder As String = Nothing

    Public Function ConnectionString(Optional strPassword As String = Nothing) As String
        Return New NpgsqlConnectionStringBuilder With {.Host = Host, .Port = CInt(Port), .Username = User,
            .Password = If(strPassword, Password), .Database = DbName}.ConnectionString
    End Function

    ''' <summary>Runs SQL on the test database and returns the first value.</summary>
    Public Function Sql(strSql As String) As Object
        Using conn As New NpgsqlConnection(ConnectionString()), cmd As New NpgsqlCommand(strSql, conn)
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Empties the test database and creates: ORDERS and ITEMS, TMP_WORK, a partitioned table and an
    ''' inheritance child (both left out of the list), and TAGGED and BROKEN with a trigger each;
    ''' log_tagged matches TAGGED, log_broken lacks "name" and has "extra".
    ''' </summary>
    Public Sub ResetDb()
        Sql("DROP SCHEMA public CASCADE; CREATE SCHEMA public;
            CREATE TABLE orders (id integer, amount numeric(10,2), note varchar(20), memo text);
            CREATE TABLE items (id bigint, name varchar(50));
            CREATE TABLE tmp_work (id int);
            CREATE TABLE sales (id int) PARTITION BY RANGE (id);
            CREATE TABLE sales_1 PARTITION OF sales FOR VALUES FROM (0) TO (100);
            CREATE TABLE parent_t (id int); CREATE TABLE child_t (x int) INHERITS (parent_t);
            CREATE TABLE tagged (id int, name text);
            CREATE TABLE log_tagged (log_ymd timestamptz, tg_mode varchar(10), id int, name text);
            CREATE TABLE broken (id int, name text);
            CREATE TABLE log_broken (log_ymd timestamptz, tg_mode varchar(10), id int, extra int);
            CREATE FUNCTION f_noop() RETURNS trigger AS $$ BEGIN RETURN NULL; END $$ LANGUAGE plpgsql;
            CREATE TRIGGER t1 AFTER UPDATE ON tagged FOR EACH ROW EXECUTE PROCEDURE f_noop();
            CREATE TRIGGER t2 AFTER UPDATE ON broken FOR EACH ROW EXECUTE PROCEDURE f_noop();")
    End Sub

    ''' <summary>Creates frmMain and shows it, as the program's start does.</summary>
    Public Function ShowForm() As frmMain
        Dim f As New frmMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Empties the test database, shows the form and connects.</summary>
    Public Function ShowConnected() As frmMain
        ResetDb()
        Dim f As frmMain = ShowForm()
        Connect(f)
        Return f
    End Function

    ''' <summary>Types the connection fields and clicks 接続.</summary>
    Public Sub Connect(f As frmMain, Optional strPassword As String = Nothing, Optional strPort As String = Nothing)
        f.txtNpgSQLHostName.Text = Host
        f.txtNpgSQLPort.Text = If(strPort, Port)
        f.txtNpgSQLUserName.Text = User
        f.txtNpgSQLPassword.Text = If(strPassword, Password)
        f.txtNpgSQLDbName.Text = DbName
        f.cmdPostgreSQLConnect.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Closes the form without the saving of its Close button (the close test covers that).</summary>
    Public Sub Discard(f As frmMain)
        f.Dispose()
    End Sub

    ''' <summary>The five connection fields: host, port, user, password, database.</summary>
    Public Function Fields(f As frmMain) As String()
        Return {f.txtNpgSQLHostName.Text, f.txtNpgSQLPort.Text, f.txtNpgSQLUserName.Text, f.txtNpgSQLPassword.Text, f.txtNpgSQLDbName.Text}
    End Function

    Public Function Items(lst As ListBox) As List(Of String)
        Return lst.Items.Cast(Of String).Select(Function(s) s.Split(ChrW(9))(0).Trim).ToList
    End Function

    Public Function LogText(f As frmMain) As String
        Return String.Join(vbLf, f.lstLog.Items.Cast(Of String))
    End Function

    ''' <summary>Raises a protected event method, such as a double-click or a drop.</summary>
    Public Sub Raise(ctl As Control, strMethod As String, e As EventArgs)
        GetType(Control).GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {e})
        Application.DoEvents()
    End Sub

    ''' <summary>Closes each message box that opens while it runs and keeps their captions.</summary>
    Public Class Dialogs
        Implements IDisposable
        Public ReadOnly Captions As New List(Of String)
        Private WithEvents mTimer As New Timer With {.Interval = 100, .Enabled = True}

        Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
                If Not TypeOf frm Is frmMain Then
                    Captions.Add(frm.Text)
                    frm.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mTimer.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Puts recorders for explorer.exe and notepad.exe first on PATH: each writes its arguments to a
    ''' file and hands on to the stand-in in stubs/. Returns the arguments recorded for the stand-in,
    ''' waiting for the started process.
    ''' </summary>
    Public Function Opened(strStub As String, intCount As Integer) As List(Of String)
        Dim strFile As String = Path.Combine(RecordFolder(), strStub & ".txt")
        For intWait As Integer = 1 To 50
            If File.Exists(strFile) AndAlso File.ReadAllLines(strFile).Length >= intCount Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return If(File.Exists(strFile), File.ReadAllLines(strFile).ToList, New List(Of String))
    End Function

    Public Function RecordFolder() As String
        If mRecordFolder Is Nothing Then
            mRecordFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dorneRo-record-" & Guid.NewGuid.ToString("N"))).FullName
            Dim strStubs As String = Path.GetFullPath(Path.Combine(basFile.pGetAppPath(), "../../../../stubs"))
            For Each strStub As String In {"explorer.exe", "notepad.exe"}
                Dim strPath As String = Path.Combine(mRecordFolder, strStub)
                File.WriteAllText(strPath, "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & strPath & ".txt""" & vbLf &
                                  "exec """ & Path.Combine(strStubs, strStub) & """ ""$@""" & vbLf)
                Diagnostics.Process.Start("chmod", "+x """ & strPath & """").WaitForExit()
            Next
            Environment.SetEnvironmentVariable("PATH", mRecordFolder & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        Return mRecordFolder
    End Function

    ''' <summary>Forgets what the stand-ins recorded so far.</summary>
    Public Sub ClearOpened()
        For Each strFile As String In Directory.GetFiles(RecordFolder(), "*.txt")
            File.Delete(strFile)
        Next
    End Sub

End Module

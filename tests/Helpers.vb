Imports System.Collections.Generic
Imports Mono.Data.Sqlite

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh data folder laid out by datafolder.sh and made the working folder, with BriteVan.mdb,
''' csv.mdb and BriteVan.ini in place as after the first start; the test fills it with its rows.
''' </summary>
Public Class DataFolder
    Implements IDisposable

    ''' <summary>
    ''' Found by walking up from the test assembly's folder to the first folder that holds
    ''' datafolder.sh.
    ''' </summary>
    Public Shared ReadOnly Top As String = FindTop()
    ''' <summary>
    ''' RunJob starts Tests.exe from this folder.
    ''' </summary>
    Public Shared ReadOnly BinDir As String = IO.Path.GetDirectoryName(GetType(DataFolder).Assembly.Location)
    ''' <summary>
    ''' These Windows-style names are opened as given; the constructor makes the fresh folder
    ''' current before any test uses them.
    ''' </summary>
    Public Const Echo As String = "C:\BriteVan\BriteVan.mdb"
    Public Const Jalribex As String = "c:\jalribex2004\jalribex2004.mdb"
    Public ReadOnly Path As String
    ''' <summary>
    ''' Set when the object is built, before the constructor changes the current folder; Dispose
    ''' restores it.
    ''' </summary>
    Private ReadOnly previous As String = Environment.CurrentDirectory

    Public Sub New(Optional ByVal installed As Boolean = True)
        ' A GUID in N format (32 hex digits, no dashes) gives each test a folder of its own under
        ' the temp path.
        Path = IO.Path.Combine(IO.Path.GetTempPath(), "bv" & Guid.NewGuid().ToString("N"))
        ' The script builds the folder layout and runs from Top, so it can find its own files
        ' there.
        Run("/bin/sh", {Top & "/datafolder.sh", Path}, Top)
        Environment.CurrentDirectory = Path
        ' File.Copy throws when the target already exists, so the script must not have placed
        ' these three files in the working locations.
        If installed Then
            For Each name As String In {"BriteVan.mdb", "csv.mdb", "BriteVan.ini"}
                IO.File.Copy("C:\BriteVan\EchoBackUpData\" & name, "C:\BriteVan\" & name)
            Next
        End If
    End Sub

    Private Shared Function FindTop() As String
        Dim dir As String = IO.Path.GetDirectoryName(GetType(DataFolder).Assembly.Location)
        While Not IO.File.Exists(IO.Path.Combine(dir, "datafolder.sh"))
            dir = IO.Path.GetDirectoryName(dir)
        End While
        Return dir
    End Function

    ''' <summary>
    ''' Runs a program to its end and returns what it wrote; fails on a nonzero exit. The output is
    ''' read as it comes, since a program it starts may keep the pipe open.
    ''' </summary>
    Public Shared Function Run(ByVal program As String, ByVal args As String(), ByVal dir As String, Optional ByVal timeoutSeconds As Integer = 120) As String
        ' Each argument is wrapped in double quotes so that paths with spaces or Japanese names
        ' reach the program as single arguments.
        Dim info As New ProcessStartInfo(program, String.Join(" ", args.Select(Function(a) """" & a & """"))) With {
            .WorkingDirectory = dir, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .StandardOutputEncoding = Text.Encoding.UTF8, .StandardErrorEncoding = Text.Encoding.UTF8}
        Dim output As New Text.StringBuilder
        ' Output and error events come on other threads, so both streams are added to one builder
        ' under a lock; the Nothing sent at the end of a stream adds an empty line.
        Dim collect As DataReceivedEventHandler = Sub(sender, e)
                                                      SyncLock output
                                                          output.AppendLine(e.Data)
                                                      End SyncLock
                                                  End Sub
        Using p As New Process With {.StartInfo = info}
            AddHandler p.OutputDataReceived, collect
            AddHandler p.ErrorDataReceived, collect
            p.Start()
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            ' The timeout is given in seconds; 120 means at most two minutes.
            Dim ended As Boolean = p.WaitForExit(timeoutSeconds * 1000)
            ' The short pause lets the last output events arrive, since the wait with a timeout
            ' does not wait for the asynchronous readers.
            Threading.Thread.Sleep(300)
            SyncLock output
                ' On a timeout the process is killed, and the error carries what it had written so
                ' far.
                If Not ended Then
                    p.Kill()
                    Throw New TimeoutException(program & " " & String.Join(" ", args) & ": " & output.ToString())
                End If
                If p.ExitCode <> 0 Then Throw New Exception(program & " failed: " & output.ToString())
                Return output.ToString()
            End SyncLock
        End Using
    End Function

    ''' <summary>Runs a job of Host in its own process in this folder; returns the lines it wrote.</summary>
    Public Function RunJob(ByVal job As String, ParamArray answers As String()) As List(Of String)
        ' The job runs under mono in the data folder; only the MESSAGE lines and the DONE line are
        ' kept, so other output does not affect the checks.
        Dim args As New List(Of String) From {IO.Path.Combine(BinDir, "Tests.exe"), job}
        args.AddRange(answers)
        Return Run("mono", args.ToArray(), Path).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(line) line.StartsWith("MESSAGE ") OrElse line = "DONE").ToList()
    End Function

    ''' <summary>
    ''' Values are bound in order as unnamed parameters, matching the ? placeholders in sql from
    ''' left to right.
    ''' </summary>
    Private Shared Function Command(ByVal con As SqliteConnection, ByVal sql As String, ByVal values As Object()) As SqliteCommand
        Dim cmd As New SqliteCommand(sql, con)
        For Each v As Object In values
            cmd.Parameters.Add(New SqliteParameter With {.Value = v})
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Each call opens its own connection and returns the number of rows affected.
    ''' </summary>
    Public Shared Function Exec(ByVal db As String, ByVal sql As String, ParamArray values As Object()) As Integer
        Using con As New SqliteConnection("Data Source=" & db), cmd As SqliteCommand = Command(con, sql, values)
            con.Open()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Shared Function Table(ByVal db As String, ByVal sql As String, ParamArray values As Object()) As DataTable
        Using con As New SqliteConnection("Data Source=" & db), cmd As SqliteCommand = Command(con, sql, values)
            con.Open()
            Dim t As New DataTable()
            Using rd As SqliteDataReader = cmd.ExecuteReader()
                For i As Integer = 0 To rd.FieldCount - 1
                    ' Every column is typed Object, so values keep the types the reader returns,
                    ' for example Long for integers.
                    t.Columns.Add(rd.GetName(i), GetType(Object))
                Next
                While rd.Read()
                    Dim row(rd.FieldCount - 1) As Object
                    rd.GetValues(row)
                    t.Rows.Add(row)
                End While
            End Using
            Return t
        End Using
    End Function

    ''' <summary>BriteVan.mdb's rows for sql as text: fields joined by |, rows by a comma.</summary>
    Public Shared Function Rows(ByVal sql As String) As String
        ' Always reads BriteVan.mdb; a null field becomes an empty piece between the bars.
        Return String.Join(",", Table(Echo, sql).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The old folder is made current first, so the folder being removed is no longer the
        ' current one.
        Environment.CurrentDirectory = previous
        Run("rm", {"-rf", Path}, previous)
    End Sub
End Class

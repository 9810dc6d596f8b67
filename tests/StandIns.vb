Imports System.Diagnostics
Imports System.Net.Sockets
Imports System.Reflection

''' <summary>
''' Starts the SQL Server stand-in once for the tests, on the port that tests/app.config names,
''' with the program's database and the LAMS stand-in loaded into a new data folder, and points the
''' readers' SDK stand-in at a new folder of reader files.
''' </summary>
Public Class StandIns
    Implements IDisposable
    Public Shared ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    Public ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "smartfp-tests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly ReadersDir As String = Path.Combine(WorkDir, "readers")
    Private ReadOnly Server As Process

    Public Sub New()
        Directory.CreateDirectory(ReadersDir)
        Environment.SetEnvironmentVariable("SMARTFP_READERS", ReadersDir)
        Dim dataDir As String = Path.Combine(WorkDir, "data")
        Directory.CreateDirectory(dataDir)
        LoadScript(dataDir, "SmartFP", "src/Database/SmartFP.sql")
        LoadScript(dataDir, "LAMS", "stubs/LAMS.sql")
        Server = Process.Start(New ProcessStartInfo("mono", Quote(ServerExe) & " serve 14331 " & Quote(dataDir)) With {.UseShellExecute = False})
        For i As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", 14331)
                    Exit For
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(200)
            End Try
        Next
    End Sub

    Private Shared ReadOnly Property ServerExe As String
        Get
            Return Path.Combine(Root, "stubs", "SqlServer", "bin", "Debug", "net48", "SqlServer.exe")
        End Get
    End Property

    Private Shared Sub LoadScript(ByVal dataDir As String, ByVal database As String, ByVal script As String)
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", Quote(ServerExe) & " load " & Quote(dataDir) & " " & database & " " & Quote(Path.Combine(Root, script))) With {.UseShellExecute = False})
        p.WaitForExit()
        If p.ExitCode <> 0 Then Throw New Exception("Could not load " & script)
    End Sub

    Private Shared Function Quote(ByVal text As String) As String
        Return """" & text & """"
    End Function

    Private Shared Function FindRoot(ByVal folder As String) As String
        Do Until Directory.Exists(Path.Combine(folder, "stubs"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function

    ''' <summary>Writes a simulated reader's file, named by its address.</summary>
    Public Sub WriteReader(ByVal ip As String, ByVal ParamArray lines() As String)
        File.WriteAllLines(Path.Combine(ReadersDir, ip & ".txt"), lines)
    End Sub

    Public Function ReadReader(ByVal ip As String) As String
        Return File.ReadAllText(Path.Combine(ReadersDir, ip & ".txt"))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
        Directory.Delete(WorkDir, True)
    End Sub
End Class

<CollectionDefinition("stand-ins")>
Public Class StandInsCollection
    Implements ICollectionFixture(Of StandIns)
End Class

''' <summary>
''' Answers the message boxes the code under test shows, with their first button (OK or Yes), and
''' keeps their texts. Other modal forms go to Answer. It works while the code runs a modal loop on
''' the thread that made it. The modal forms it answered are disposed with it, while GDI+ still
''' serves them.
''' </summary>
Public Class Dialogs
    Implements IDisposable
    Public ReadOnly Shown As New List(Of String)
    Public Answer As Action(Of Form)
    Private ReadOnly Answered As New HashSet(Of Form)
    Private WithEvents Ticker As New Timer With {.Interval = 100}

    Public Sub New()
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Shown.Add(CStr(Field(f, "msgbox_text")))
                CType(Field(f, "buttons"), Button())(0).PerformClick()
            ElseIf f.Modal AndAlso Answer IsNot Nothing Then
                Answered.Add(f)
                Answer(f)
            End If
        Next
    End Sub

    Private Shared Function Field(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Stop()
        For Each f As Form In Answered
            f.Dispose()
        Next
    End Sub
End Class

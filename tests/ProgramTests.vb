Imports System.IO
Imports Xunit

' Runs the built App.exe under mono as a user does, in a folder of its own.
Public Class ProgramTests
    Private ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test starts with an empty folder.
    ''' </summary>
    Private ReadOnly Folder As String = Directory.CreateTempSubdirectory().FullName
    Private ReadOnly App As String = Path.Combine(Folder, "App.exe")
    Private ReadOnly Database As String = Path.Combine(Folder, "販売管理C.mdb")

    Public Sub New()
        File.Copy(Path.Combine(Root, "src/bin/Debug/net48/App.exe"), App)
    End Sub

    Private Function Run(ParamArray command As String()) As String
        ' Only standard output is captured and compared, and standard error is not read.
        Using program = Process.Start(New ProcessStartInfo(command(0), command.Skip(1)) With {.RedirectStandardOutput = True})
            Return program.StandardOutput.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub ListsRowsThenFillsMissingBirthDate()
        Run("sqlite3", Database, ".read '" & Root & "/stubs/販売管理C.sql'")
        Dim rows = "1,山田太郎,04/01/1980 00:00:00,300000" & vbLf & "2,鈴木花子,"
        ' Row 2 first shows an empty birth date and salary, and the second run shows the
        ' 2000/01/01 that the first run wrote.
        Assert.Equal(rows & "," & vbLf, Run("mono", App))
        Assert.Equal(rows & "01/01/2000 00:00:00," & vbLf, Run("mono", App))
    End Sub

    <Fact>
    Public Sub MissingDatabasePrintsMessageAndMakesNoFile()
        ' With no seeded file, FailIfMissing in the stub makes Open fail here instead of creating
        ' the file.
        Assert.Equal("Unable to open the database file" & vbLf, Run("mono", App))
        Assert.False(File.Exists(Database))
    End Sub
End Class

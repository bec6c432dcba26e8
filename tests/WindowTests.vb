Imports System.IO
Imports System.Threading
Imports Xunit

<CollectionDefinition("Window", DisableParallelization:=True)>
Public Class WindowCollection
End Class

''' <summary>
''' What only the main window offers, the prompts and the Stop button, clicked with xdotool on the
''' display the tests run under. These tests run alone, so no other run's window covers a button.
''' </summary>
<Collection("Window")>
Public Class WindowTests
    Inherits ProgramRun

    ''' <summary>
    ''' No to the replace prompt leaves the WMP playlist of the iTunes playlist's name, and No to the
    ''' export prompt leaves the last export, as they were.
    ''' </summary>
    <Fact>
    Public Sub AnsweringNo_ChangesNeitherPlaylistNorExport()
        Dim export As String = Path.Combine(Folder, "config", "DraneRio", "itunesRatings.xml")
        File.WriteAllText(export, "<Library/>")
        Using program As Process = StartProgram(<iTunes Version="9.2">
                                                    <%= Track("A", "One", "Rating=80") %>
                                                    <Playlist Name="Mix"><Item Location=<%= Song("A", "One") %>/></Playlist>
                                                </iTunes>,
                                                <WMP>
                                                    <%= Media("A", "One") %><%= Media("A", "Two") %>
                                                    <Media MediaType="PlayList" PlaylistType="wpl" Title="Mix"><Item SourceURL=<%= Song("A", "Two") %>/></Media>
                                                </WMP>)
            Try
                Click(program, "Playlists")
                Click(program, "No")
                Click(program, "No")
                AwaitLog()
                Assert.Equal({Song("A", "Two")}, Values("WMP.xml", "Media[@Title='Mix']/Item", "SourceURL"))
                File.Delete(Path.Combine(Folder, "config", "DraneRio", "MusicBridgeLog.txt"))
                Click(program, "Export Ratings to XML")
                Click(program, "No")
                AwaitLog()
                Assert.Equal("<Library/>", File.ReadAllText(export))
            Finally
                program.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Stop ends a running sync, though the sync mostly waits for the window to show its output.
    ''' </summary>
    <Fact>
    Public Sub Stop_EndsTheRunningSync()
        Dim names As IEnumerable(Of String) = Enumerable.Range(1, 2000).Select(Function(number) number.ToString())
        Using program As Process = StartProgram(<iTunes Version="9.2"><%= names.Select(Function(name) Track("A", name, "Rating=100")) %></iTunes>,
                                                <WMP><%= names.Select(Function(name) Media("A", name, "UserRating=99")) %></WMP>)
            Try
                Click(program, "Ratings")
                Click(program, "Yes")
                Thread.Sleep(1000)
                Click(program, "STOP!")
                Assert.Contains("User pressed the stop button", AwaitLog())
                Assert.DoesNotContain("Finished", Log())
            Finally
                program.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Clicks the program's button of this text once it shows; of two, the iTunes side's, which
    ''' stands left of the WMP side's.
    ''' </summary>
    Private Shared Sub Click(ByVal program As Process, ByVal text As String)
        Dim buttons As String() = Xdotool("search", "--sync", "--onlyvisible", "--pid", program.Id.ToString(), "--name", "^" & text & "$").Split(vbLf, StringSplitOptions.RemoveEmptyEntries)
        Dim button As String = buttons.OrderBy(Function(window) Integer.Parse(Xdotool("getwindowgeometry", "--shell", window).Split(vbLf)(1).Substring(2))).First()
        Thread.Sleep(500)
        Xdotool("mousemove", "--window", button, "10", "10", "click", "1")
        Thread.Sleep(1000)
    End Sub

    Private Shared Function Xdotool(ParamArray arguments As String()) As String
        Dim start As New ProcessStartInfo("xdotool") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        For Each argument As String In arguments
            start.ArgumentList.Add(argument)
        Next
        Using running As Process = Process.Start(start)
            Dim output As Task(Of String) = running.StandardOutput.ReadToEndAsync()
            If Not running.WaitForExit(30000) Then
                running.Kill()
                Assert.Fail("xdotool " & String.Join(" ", arguments) & " did not end")
            End If
            Return output.Result
        End Using
    End Function

    ''' <summary>
    ''' The log, once the run has written it.
    ''' </summary>
    Private Function AwaitLog() As String
        Assert.True(SpinWait.SpinUntil(Function() File.Exists(Path.Combine(Folder, "config", "DraneRio", "MusicBridgeLog.txt")), 90000), "No log was written")
        Thread.Sleep(1000)
        Return Log()
    End Function
End Class

Imports System.IO
Imports System.Xml
Imports Xunit

''' <summary>
''' Runs the built MusicBridge.exe as its users do, under Mono, on an iTunes and a WMP library that
''' each test writes into a folder of its own, with album folders A, B and C beside them.
''' </summary>
Public MustInherit Class ProgramRun
    Private Shared ReadOnly Program As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../src/bin/Debug/net48/MusicBridge.exe"))
    Protected Shared ReadOnly Art As Byte() = {1, 2, 3}
    Protected Shared ReadOnly OtherArt As Byte() = {4, 5, 6}
    Protected ReadOnly Folder As String = Directory.CreateTempSubdirectory("musicbridge").FullName

    Protected Sub New()
        For Each album As String In {"A", "B", "C"}
            Directory.CreateDirectory(Path.Combine(Folder, "music", album))
        Next
        Directory.CreateDirectory(Path.Combine(Folder, "config", "DraneRio"))
    End Sub

    ''' <summary>
    ''' A track's file, written as the libraries write it: a Windows path.
    ''' </summary>
    Protected Function Song(ByVal album As String, ByVal name As String) As String
        Return Path.Combine(Folder, "music", album, name & ".mp3").Replace("/", "\")
    End Function

    ''' <summary>
    ''' An iTunes file track added and modified on 1 January 2020; fields such as "Rating=80;Year=1999" are set or replace these.
    ''' </summary>
    Protected Function Track(ByVal album As String, ByVal name As String, Optional ByVal fields As String = "", Optional ByVal artwork As Byte() = Nothing) As XElement
        Dim result As XElement = Fill(<Track Kind="File" Name=<%= name %> Location=<%= Song(album, name) %> DateAdded="2020-01-01T00:00:00" ModificationDate="2020-01-01T00:00:00"/>, fields)
        If artwork IsNot Nothing Then
            result.Add(<Artwork><%= Convert.ToBase64String(artwork) %></Artwork>)
        End If
        Return result
    End Function

    ''' <summary>
    ''' An unrated WMP audio media acquired on 1 January 2020, titled by its name.
    ''' </summary>
    Protected Function Media(ByVal album As String, ByVal name As String, Optional ByVal fields As String = "") As XElement
        Return Fill(<Media MediaType="Audio" SourceURL=<%= Song(album, name) %> Title=<%= name %> UserRating="0" AcquisitionTime="2020-01-01 00:00:00"/>, fields)
    End Function

    Private Shared Function Fill(ByVal element As XElement, ByVal fields As String) As XElement
        For Each field As String In fields.Split(";"c, StringSplitOptions.RemoveEmptyEntries)
            Dim parts As String() = field.Split("="c, 2)
            element.SetAttributeValue(XmlConvert.EncodeLocalName(parts(0)), parts(1))
        Next
        Return element
    End Function

    ''' <summary>
    ''' Writes the libraries, runs the program with these arguments and waits for it to exit.
    ''' </summary>
    Protected Sub Run(ByVal iTunes As XElement, ByVal wmp As XElement, ParamArray arguments As String())
        Using running As Process = StartProgram(iTunes, wmp, arguments)
            Assert.True(running.WaitForExit(120000), "MusicBridge did not exit")
            Assert.True(running.ExitCode = 255, running.StandardError.ReadToEnd())
        End Using
    End Sub

    ''' <summary>
    ''' Writes the libraries and starts the program with these arguments; with none, it opens its
    ''' window for a user.
    ''' </summary>
    Protected Function StartProgram(ByVal iTunes As XElement, ByVal wmp As XElement, ParamArray arguments As String()) As Process
        iTunes.Save(Path.Combine(Folder, "iTunes.xml"))
        wmp.Save(Path.Combine(Folder, "WMP.xml"))
        Dim start As New ProcessStartInfo("mono") With {.UseShellExecute = False, .RedirectStandardError = True}
        start.ArgumentList.Add(Program)
        For Each argument As String In arguments
            start.ArgumentList.Add(argument)
        Next
        start.Environment("MONO_IOMAP") = "all"
        start.Environment("ITUNES_LIBRARY") = Path.Combine(Folder, "iTunes.xml")
        start.Environment("WMP_LIBRARY") = Path.Combine(Folder, "WMP.xml")
        start.Environment("XDG_CONFIG_HOME") = Path.Combine(Folder, "config")
        Return Process.Start(start)
    End Function

    ''' <summary>
    ''' An attribute of each element the path finds in a file of the folder ("" where it lacks
    ''' it), or the element's text when no attribute is named.
    ''' </summary>
    Protected Function Values(ByVal fileName As String, ByVal elements As String, Optional ByVal attribute As String = Nothing) As String()
        Dim document As New XmlDocument
        document.Load(Path.Combine(Folder, fileName))
        Return document.SelectNodes("//" & elements).Cast(Of XmlElement).Select(Function(element) If(attribute Is Nothing, element.InnerText, element.GetAttribute(XmlConvert.EncodeLocalName(attribute)))).ToArray()
    End Function

    Protected Function Log() As String
        Return File.ReadAllText(Path.Combine(Folder, "config", "DraneRio", "MusicBridgeLog.txt"))
    End Function

    Protected Function AlbumArt(ByVal album As String) As Byte()
        Dim file As String = Path.Combine(Folder, "music", album, "folder.jpg")
        Return If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
    End Function

    Protected Shared Function Base64(ByVal image As Byte()) As String
        Return Convert.ToBase64String(image)
    End Function
End Class

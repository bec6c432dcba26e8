Imports Xunit

''' <summary>
''' The options and rules the actions rest on, and the mistakes the program checks for.
''' </summary>
Public Class RuleTests
    Inherits ProgramRun

    ''' <summary>
    ''' Each date condition skips the tracks whose date of its own kind is before the date given,
    ''' on the source or the destination side as the direction of the action makes it.
    ''' </summary>
    <Theory>
    <InlineData("-iTunesRatingsToWMP", "-SourceAddedDate", "DateAdded")>
    <InlineData("-iTunesRatingsToWMP", "-SourceModifiedDate", "ModificationDate")>
    <InlineData("-iTunesRatingsToWMP", "-DestinationAddedDate", "AcquisitionTime")>
    <InlineData("-WMPRatingsToiTunes", "-SourceAddedDate", "AcquisitionTime")>
    <InlineData("-WMPRatingsToiTunes", "-DestinationAddedDate", "DateAdded")>
    <InlineData("-WMPRatingsToiTunes", "-DestinationModifiedDate", "ModificationDate")>
    Public Sub DateConditions_SkipTracksBeforeTheDate(ByVal action As String, ByVal condition As String, ByVal dateField As String)
        Dim recent As String = "DateAdded=2021-01-01T00:00:00;ModificationDate=2021-01-01T00:00:00;AcquisitionTime=2021-01-01T00:00:00"
        Dim old As String = recent & ";" & dateField & "=2019-01-01T00:00:00"
        Run(<iTunes Version="9.2"><%= Track("A", "Old", old & ";Rating=80") %><%= Track("A", "New", recent & ";Rating=80") %></iTunes>,
            <WMP><%= Media("A", "Old", old & ";UserRating=1") %><%= Media("A", "New", recent & ";UserRating=1") %></WMP>,
            action, condition, "2020-06-01")
        If action = "-iTunesRatingsToWMP" Then
            Assert.Equal({"1", "75"}, Values("WMP.xml", "Media", "UserRating"))
        Else
            Assert.Equal({"80", "20"}, Values("iTunes.xml", "Track", "Rating"))
        End If
    End Sub

    <Fact>
    Public Sub IncludePlayCount_CopiesPlayCountsBothWays()
        Dim iTunes As XElement = <iTunes Version="9.2"><%= Track("A", "One", "PlayedCount=7") %><%= Track("A", "Two", "PlayedCount=2") %></iTunes>
        Dim wmp As XElement = <WMP><%= Media("A", "One", "UserPlayCount=3") %><%= Media("A", "Two", "UserPlayCount=5") %></WMP>
        Run(iTunes, wmp, "-AlliTunesToWMP", "-IncludePlayCount")
        Assert.Equal({"7", "2"}, Values("WMP.xml", "Media", "UserPlayCount"))
        Run(iTunes, wmp, "-AllWMPToiTunes", "-IncludePlayCount")
        Assert.Equal({"3", "5"}, Values("iTunes.xml", "Track", "PlayedCount"))
    End Sub

    ''' <summary>
    ''' iTunes 7 gives its album artist; otherwise a compilation becomes "Various Artists" and any
    ''' other track takes its artist.
    ''' </summary>
    <Theory>
    <InlineData("7.6.0", "Various Artists,Band,Solo")>
    <InlineData("9.2.0", "Various Artists,Various Artists,Ann")>
    Public Sub AlliTunesToWMP_AlbumArtistFollowsVersionAndCompilation(ByVal version As String, ByVal expected As String)
        Run(<iTunes Version=<%= version %>>
                <%= Track("A", "One", "Artist=Ann;Compilation=True") %>
                <%= Track("A", "Two", "Artist=Ann;Compilation=True;AlbumArtist=Band") %>
                <%= Track("A", "Three", "Artist=Ann;AlbumArtist=Solo") %>
            </iTunes>,
            <WMP><%= Media("A", "One") %><%= Media("A", "Two") %><%= Media("A", "Three") %></WMP>, "-AlliTunesToWMP")
        Assert.Equal(expected.Split(","c), Values("WMP.xml", "Media", "AlbumArtist"))
    End Sub

    ''' <summary>
    ''' A mistake is logged under the action that was set, nothing is synced and the program exits.
    ''' </summary>
    <Theory>
    <InlineData("-Unknown", "iTunesToWMP", "Problem with primary action.")>
    <InlineData("-iTunesRatingsToWMP -SourceAddedDate never", "iTunesToWMP", "Problem with date criteria")>
    <InlineData("-iTunesRatingsXMLImport", "iTunesRatingsXMLImport", "Error locating XML document")>
    Public Sub Mistakes_AreLoggedAndEndTheRun(ByVal arguments As String, ByVal action As String, ByVal message As String)
        Run(<iTunes Version="9.2"><%= Track("A", "One", "Rating=80") %></iTunes>,
            <WMP><%= Media("A", "One", "UserRating=1") %></WMP>, arguments.Split(" "c))
        Assert.StartsWith("=", Log())
        Assert.Contains("MusicBridge Action: " & action & " finished", Log())
        Assert.Contains(message, Log())
        Assert.DoesNotContain("Finished", Log())
        Assert.Equal({"1"}, Values("WMP.xml", "Media", "UserRating"))
        Assert.Equal({"80"}, Values("iTunes.xml", "Track", "Rating"))
    End Sub
End Class

Imports System.IO
Imports Xunit

''' <summary>
''' One test for each action of the command line, on more than one track.
''' </summary>
Public Class JobTests
    Inherits ProgramRun

    ''' <summary>
    ''' iTunes fields overwrite the matching WMP media. Year 1999 becomes ReleaseDate 1/1/1999
    ''' 6:00:00 AM, and Rating 100 and 80 become UserRating 99 and 75. Artist fills both Author and
    ''' AlbumArtist, and the track name replaces WMP's Title, so Uno turns back into One.
    ''' </summary>
    <Fact>
    Public Sub AlliTunesToWMP_CopiesTagsRatingsYearAndAlbumArtOnce()
        Run(<iTunes Version="9.2">
                <%= Track("A", "One", "Artist=Ann;Album=First;Year=1999;Genre=Folk;TrackNumber=1;Rating=100;PlayedCount=7", Art) %>
                <%= Track("A", "Two", "Artist=Bob;Album=First;Year=2001;Genre=Jazz;TrackNumber=2;Rating=80", OtherArt) %>
            </iTunes>,
            <WMP><%= Media("A", "One", "Title=Uno;UserPlayCount=3") %><%= Media("A", "Two") %></WMP>, "-AlliTunesToWMP")
        ' Only media of MediaType Audio are compared, which keeps playlist entries (MediaType
        ' PlayList in the WMP stub) out of the value lists.
        Dim audio As String = "Media[@MediaType='Audio']"
        Assert.Equal({"One", "Two"}, Values("WMP.xml", audio, "Title"))
        Assert.Equal({"Ann", "Bob"}, Values("WMP.xml", audio, "Author"))
        Assert.Equal({"Ann", "Bob"}, Values("WMP.xml", audio, "AlbumArtist"))
        Assert.Equal({"First", "First"}, Values("WMP.xml", audio, "Album"))
        Assert.Equal({"1/1/1999 6:00:00 AM", "1/1/2001 6:00:00 AM"}, Values("WMP.xml", audio, "ReleaseDate"))
        Assert.Equal({"99", "75"}, Values("WMP.xml", audio, "UserRating"))
        Assert.Equal({"Folk", "Jazz"}, Values("WMP.xml", audio, "WM/Genre"))
        Assert.Equal({"1", "2"}, Values("WMP.xml", audio, "WM/TrackNumber"))
        ' Play counts are not copied: One keeps WMP's 3 although iTunes has 7, and Two, with none
        ' in WMP, stays empty.
        Assert.Equal({"3", ""}, Values("WMP.xml", audio, "UserPlayCount"))
        ' Both tracks share folder A, and only the first track's art reaches the folder image:
        ' One's Art, not Two's OtherArt.
        Assert.Equal(Art, AlbumArt("A"))
        ' Splitting the log on the phrase and skipping the text before the first hit leaves one
        ' piece per occurrence, so Single asserts the artwork was written exactly once.
        Assert.Single(Log().Split("Added artwork to").Skip(1))
        Assert.Contains("MusicBridge Action: iTunesToWMP finished", Log())
    End Sub

    ''' <summary>
    ''' Matched tracks take WMP's values. Uno renames One, ReleaseDate 1999 replaces Year 1990,
    ''' UserRating 99 and 75 become Rating 100 and 80, and Rock replaces Pop. Three, in folder B
    ''' with no WMP media, keeps Rating 60 and Genre Jazz.
    ''' </summary>
    <Fact>
    Public Sub AllWMPToiTunes_CopiesTagsRatingsYearAndArtAndLeavesUnmatchedTracks()
        ' With folder.jpg in A and no image in B, the Artwork assertion below expects exactly two
        ' artworks, one for each track of A.
        File.WriteAllBytes(Path.Combine(Folder, "music", "A", "folder.jpg"), Art)
        Run(<iTunes Version="9.2">
                <%= Track("A", "One", "Rating=20;Year=1990;PlayedCount=1") %>
                <%= Track("A", "Two", "Rating=40;Genre=Pop") %>
                <%= Track("B", "Three", "Rating=60;Genre=Jazz") %>
            </iTunes>,
            <WMP>
                <%= Media("A", "One", "Title=Uno;Author=Ann;AlbumArtist=Various Artists;Album=First;ReleaseDate=1/1/1999 6:00:00 AM;UserRating=99;WM/Genre=Folk;WM/TrackNumber=4;UserPlayCount=9") %>
                <%= Media("A", "Two", "Author=Bob;AlbumArtist=Bob;UserRating=75;WM/Genre=Rock") %>
            </WMP>, "-AllWMPToiTunes")
        Assert.Equal({"Uno", "Two", "Three"}, Values("iTunes.xml", "Track", "Name"))
        Assert.Equal({"Ann", "Bob", ""}, Values("iTunes.xml", "Track", "Artist"))
        Assert.Equal({"Various Artists", "Bob", ""}, Values("iTunes.xml", "Track", "AlbumArtist"))
        ' Compilation is set only for One, whose AlbumArtist is Various Artists; Two, with
        ' AlbumArtist Bob, leaves it empty.
        Assert.Equal({"True", "", ""}, Values("iTunes.xml", "Track", "Compilation"))
        Assert.Equal({"First", "", ""}, Values("iTunes.xml", "Track", "Album"))
        Assert.Equal({"1999", "", ""}, Values("iTunes.xml", "Track", "Year"))
        Assert.Equal({"100", "80", "60"}, Values("iTunes.xml", "Track", "Rating"))
        Assert.Equal({"Folk", "Rock", "Jazz"}, Values("iTunes.xml", "Track", "Genre"))
        Assert.Equal({"4", "", ""}, Values("iTunes.xml", "Track", "TrackNumber"))
        ' PlayedCount stays 1 although WMP counts 9, so play counts are not copied in this
        ' direction either.
        Assert.Equal({"1", "", ""}, Values("iTunes.xml", "Track", "PlayedCount"))
        Assert.Equal({Base64(Art), Base64(Art)}, Values("iTunes.xml", "Track/Artwork"))
        Assert.Contains("MusicBridge Action: WMPtoiTunes finished", Log())
    End Sub

    ''' <summary>
    ''' Art comes from folder.jpg, or from a *_Large.jpg where there is none. Tracks with art keep
    ''' it; with -OverwriteAlbumArt it is replaced, but kept where the folder has no image.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub AlbumArtToiTunes_AddsFolderOrLargeImage(ByVal overwrite As Boolean)
        ' Expected per track: One gets folder A's image, and Two keeps its old art unless
        ' overwriting. Three gets B's Cover_Large.jpg since B has no folder.jpg. Four keeps its
        ' old art even when overwriting, because folder C has no image.
        File.WriteAllBytes(Path.Combine(Folder, "music", "A", "folder.jpg"), Art)
        File.WriteAllBytes(Path.Combine(Folder, "music", "B", "Cover_Large.jpg"), OtherArt)
        Dim old As Byte() = {9}
        Run(<iTunes Version="9.2">
                <%= Track("A", "One") %><%= Track("A", "Two", "", old) %>
                <%= Track("B", "Three") %><%= Track("C", "Four", "", old) %>
            </iTunes>,
            <WMP><%= Media("A", "One") %><%= Media("A", "Two") %><%= Media("B", "Three") %><%= Media("C", "Four") %></WMP>,
            If(overwrite, {"-AlbumArtToiTunes", "-OverwriteAlbumArt"}, {"-AlbumArtToiTunes"}))
        ' Each track is compared to exactly one image's Base64 after trimming, so an overwritten
        ' track must hold the new art alone, not beside its old one.
        Assert.Equal({Base64(Art), Base64(If(overwrite, Art, old)), Base64(OtherArt), Base64(old)},
                     Values("iTunes.xml", "Track").Select(Function(track) track.Trim()))
        Assert.Contains("MusicBridge Action: AlbumArt finished", Log())
    End Sub

    ''' <summary>
    ''' The first track of an album with art writes its folder.jpg; an existing one is kept, unless
    ''' -OverwriteAlbumArt is given.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub AlbumArtToWMP_WritesFolderImageOnceAnAlbum(ByVal overwrite As Boolean)
        ' Folder B starts with an old one-byte folder.jpg, so the B result shows whether an
        ' existing image is replaced.
        Dim old As Byte() = {9}
        File.WriteAllBytes(Path.Combine(Folder, "music", "B", "folder.jpg"), old)
        Run(<iTunes Version="9.2">
                <%= Track("A", "One", "", Art) %><%= Track("A", "Two", "", OtherArt) %>
                <%= Track("B", "Three", "", OtherArt) %><%= Track("B", "Four", "", Art) %><%= Track("C", "Five") %>
            </iTunes>,
            <WMP><%= Media("A", "One") %><%= Media("A", "Two") %><%= Media("B", "Three") %><%= Media("B", "Four") %><%= Media("C", "Five") %></WMP>,
            If(overwrite, {"-AlbumArtToWMP", "-OverwriteAlbumArt"}, {"-AlbumArtToWMP"}))
        ' Album A's image is One's Art rather than Two's OtherArt: the album's first track
        ' decides, and later tracks do not write again.
        Assert.Equal(Art, AlbumArt("A"))
        ' When overwriting, B takes OtherArt from Three, the album's first track, not Four's Art.
        Assert.Equal(If(overwrite, OtherArt, old), AlbumArt("B"))
        ' Track Five has no art and folder C had no image before, so no folder.jpg is written
        ' there.
        Assert.Null(AlbumArt("C"))
        Assert.Contains("MusicBridge Action: AlbumArtToWMP finished", Log())
    End Sub

    <Fact>
    Public Sub iTunesRatingsToWMP_TranslatesStarsToWMPRatings()
        ' Star ratings 100, 80, 60, 40 and 20 map to WMP's 99, 75, 50, 25 and 1. Six's 90, not one
        ' of those steps, is copied unchanged as 90.
        Run(<iTunes Version="9.2">
                <%= Track("A", "One", "Rating=100") %><%= Track("A", "Two", "Rating=80") %><%= Track("A", "Three", "Rating=60") %>
                <%= Track("A", "Four", "Rating=40") %><%= Track("A", "Five", "Rating=20") %><%= Track("A", "Six", "Rating=90") %>
            </iTunes>,
            <WMP>
                <%= Media("A", "One") %><%= Media("A", "Two") %><%= Media("A", "Three") %>
                <%= Media("A", "Four") %><%= Media("A", "Five") %><%= Media("A", "Six") %>
            </WMP>, "-iTunesRatingsToWMP")
        Assert.Equal({"99", "75", "50", "25", "1", "90"}, Values("WMP.xml", "Media", "UserRating"))
        Assert.Contains("MusicBridge Action: iTunesRatings finished", Log())
    End Sub

    <Fact>
    Public Sub WMPRatingsToiTunes_TranslatesWMPRatingsToStars()
        ' The reverse map turns 99, 75, 50, 25 and 1 into 100, 80, 60, 40 and 20. A WMP 0 sets
        ' Six's existing 80 to 0 rather than being skipped.
        Run(<iTunes Version="9.2">
                <%= Track("A", "One") %><%= Track("A", "Two") %><%= Track("A", "Three") %>
                <%= Track("A", "Four") %><%= Track("A", "Five") %><%= Track("A", "Six", "Rating=80") %>
            </iTunes>,
            <WMP>
                <%= Media("A", "One", "UserRating=99") %><%= Media("A", "Two", "UserRating=75") %><%= Media("A", "Three", "UserRating=50") %>
                <%= Media("A", "Four", "UserRating=25") %><%= Media("A", "Five", "UserRating=1") %><%= Media("A", "Six", "UserRating=0") %>
            </WMP>, "-WMPRatingsToiTunes")
        Assert.Equal({"100", "80", "60", "40", "20", "0"}, Values("iTunes.xml", "Track", "Rating"))
        Assert.Contains("MusicBridge Action: WMPRatings finished", Log())
    End Sub

    <Fact>
    Public Sub iTunesRatingXMLExport_WritesRatedFileTracks()
        ' Two is unrated and Radio is a URL track, so only One and Three, the rated file tracks,
        ' reach the export, in library order.
        Run(<iTunes Version="9.2">
                <%= Track("A", "One", "Rating=80") %><%= Track("A", "Two") %><%= Track("B", "Three", "Rating=20") %>
                <Track Kind="URL" Name="Radio" Location="http://radio.invalid/" Rating="60" DateAdded="2020-01-01T00:00:00" ModificationDate="2020-01-01T00:00:00"/>
            </iTunes>, <WMP/>, "-iTunesRatingXMLExport")
        ' The export path is relative: it names the same config/DraneRio file that the import test
        ' writes under Folder.
        Dim export As String = Path.Combine("config", "DraneRio", "itunesRatings.xml")
        Assert.Equal({Song("A", "One"), Song("B", "Three")}, Values(export, "Library/Track/FilePath"))
        Assert.Equal({"One", "Three"}, Values(export, "Library/Track/TrackName"))
        Assert.Equal({"80", "20"}, Values(export, "Library/Track/Rating"))
        Assert.Contains("MusicBridge Action: iTunesRatingXMLExport finished", Log())
    End Sub

    ''' <summary>
    ''' Tracks are matched by name, then by folder and file, so a library under another root still
    ''' matches, and two tracks of one name in different folders keep their own ratings.
    ''' </summary>
    <Fact>
    Public Sub iTunesRatingsXMLImport_MatchesByNameAndFolderAndFile()
        ' The export's files sit under C:\Old, not the test's music folder. A\Same.mp3 gives A's
        ' Same 100 and B\Same.mp3 gives B's Same 40. The C entry matches no track, and Other keeps
        ' 60 because no entry is named Other.
        Dim export As XDocument =
            <?xml version="1.0"?>
            <Library>
                <Track><FilePath>C:\Old\A\Same.mp3</FilePath><TrackName>Same</TrackName><Rating>100</Rating></Track>
                <Track><FilePath>C:\Old\B\Same.mp3</FilePath><TrackName>Same</TrackName><Rating>40</Rating></Track>
                <Track><FilePath>C:\Old\C\Same.mp3</FilePath><TrackName>Same</TrackName><Rating>20</Rating></Track>
            </Library>
        ' The file is saved before Run so the import finds it in place.
        export.Save(Path.Combine(Folder, "config", "DraneRio", "itunesRatings.xml"))
        Run(<iTunes Version="9.2">
                <%= Track("A", "Same") %><%= Track("B", "Same") %><%= Track("A", "Other", "Rating=60") %>
            </iTunes>, <WMP/>, "-iTunesRatingsXMLImport")
        Assert.Equal({"100", "40", "60"}, Values("iTunes.xml", "Track", "Rating"))
        Assert.Contains("MusicBridge Action: iTunesRatingsXMLImport finished", Log())
    End Sub

    ''' <summary>
    ''' The WMP playlist of the iTunes playlist's name gets the tracks WMP has; smart playlists only
    ''' with -SmartPL.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub synciTunesPLToWMP_FillsTheWMPPlaylistOfTheSameName(ByVal smart As Boolean)
        ' iTunes Mix lists Three, One, Two, but WMP holds only One and Two, so Three is skipped
        ' with a log line. Best is smart and reaches WMP only with -SmartPL.
        Run(<iTunes Version="9.2">
                <%= Track("A", "One") %><%= Track("A", "Two") %><%= Track("B", "Three") %>
                <Playlist Name="Mix"><Item Location=<%= Song("B", "Three") %>/><Item Location=<%= Song("A", "One") %>/><Item Location=<%= Song("A", "Two") %>/></Playlist>
                <Playlist Name="Best" Smart="True"><Item Location=<%= Song("A", "Two") %>/></Playlist>
            </iTunes>,
            <WMP>
                <%= Media("A", "One") %><%= Media("A", "Two") %>
                <Media MediaType="PlayList" PlaylistType="wpl" Title="Mix"><Item SourceURL=<%= Song("A", "Two") %>/></Media>
            </WMP>, If(smart, {"-synciTunesPLToWMP", "-SmartPL"}, {"-synciTunesPLToWMP"}))
        ' The expected One, Two, rather than Two then One, shows WMP's Mix ends in iTunes order
        ' instead of keeping its old Two entry first, and Two is not doubled.
        Assert.Equal({Song("A", "One"), Song("A", "Two")}, Values("WMP.xml", "Media[@Title='Mix']/Item", "SourceURL"))
        Assert.Equal(If(smart, {Song("A", "Two")}, New String() {}), Values("WMP.xml", "Media[@Title='Best']/Item", "SourceURL"))
        Assert.Contains("No match in WMP found for " & Song("B", "Three"), Log())
        Assert.Contains("MusicBridge Action: synciTPLtoWMP finished", Log())
    End Sub

    ''' <summary>
    ''' Static WMP playlists replace the iTunes playlists of their names; auto playlists only with
    ''' -SmartPL.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub syncWMPPLToiTunes_ReplacesTheiTunesPlaylistOfTheSameName(ByVal smart As Boolean)
        ' iTunes Mix holds One and WMP Mix holds Two, One. The static wpl list replaces the iTunes
        ' one, and Recent, an Auto playlist, is copied only with -SmartPL.
        Run(<iTunes Version="9.2">
                <%= Track("A", "One") %><%= Track("A", "Two") %>
                <Playlist Name="Mix"><Item Location=<%= Song("A", "One") %>/></Playlist>
            </iTunes>,
            <WMP>
                <%= Media("A", "One") %><%= Media("A", "Two") %>
                <Media MediaType="PlayList" PlaylistType="wpl" Title="Mix"><Item SourceURL=<%= Song("A", "Two") %>/><Item SourceURL=<%= Song("A", "One") %>/></Media>
                <Media MediaType="PlayList" PlaylistType="Auto" Title="Recent"><Item SourceURL=<%= Song("A", "Two") %>/></Media>
            </WMP>, If(smart, {"-syncWMPPLToiTunes", "-SmartPL"}, {"-syncWMPPLToiTunes"}))
        ' Two, One, with One appearing once, shows the old iTunes entry was dropped rather than
        ' kept with the WMP items appended.
        Assert.Equal({Song("A", "Two"), Song("A", "One")}, Values("iTunes.xml", "Playlist[@Name='Mix']/Item", "Location"))
        ' Without -SmartPL, Recent has no items; whether the playlist itself is created is not
        ' checked here.
        Assert.Equal(If(smart, {Song("A", "Two")}, New String() {}), Values("iTunes.xml", "Playlist[@Name='Recent']/Item", "Location"))
        Assert.Contains("MusicBridge Action: syncWMPPLtoiTunes finished", Log())
    End Sub
End Class

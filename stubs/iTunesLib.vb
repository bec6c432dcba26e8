Imports System.Globalization
Imports System.IO
Imports System.Xml

' Stand-in for iTunes' COM library (iTunesLib): iTunes is a host program these machines lack.
' It keeps the library in the XML file named by the environment variable ITUNES_LIBRARY:
' <iTunes Version="…"> holds Track elements (their fields as attributes, their artwork as Artwork
' children in Base64) and Playlist elements (Name, Visible, Smart, and an Item child for each
' track, by Location). Only the members MusicBridge calls are here.
Namespace iTunesLib
    Public Enum ITSourceKind
        ITSourceKindLibrary = 1
    End Enum

    Public Enum ITPlaylistKind
        ITPlaylistKindLibrary = 1
        ITPlaylistKindUser = 2
    End Enum

    Public Enum ITTrackKind
        ITTrackKindFile = 1
        ITTrackKindURL = 3
    End Enum

    Public Enum ITPlaylistSearchField
        ITPlaylistSearchFieldSongNames = 5
    End Enum

    Public Class iTunesAppClass
        Private ReadOnly Library As New LibraryFile("ITUNES_LIBRARY", "iTunes")

        Public ReadOnly Property Version As String
            Get
                ' iTunes reports its own program version here; the stub reads the Version
                ' attribute of the library file, which is empty when the file lacks it.
                Return Library.Document.DocumentElement.GetAttribute("Version")
            End Get
        End Property

        Public ReadOnly Property Sources As IITSourceCollection
            Get
                ' The stub offers only this one library source. iTunes also lists other sources,
                ' such as connected devices or radio, so callers there must pick the library by
                ' Kind.
                Return New IITSourceCollection From {New IITSource(Library)}
            End Get
        End Property

        Public ReadOnly Property LibraryPlaylist As IITLibraryPlaylist
            Get
                Return New IITLibraryPlaylist(Library, Nothing)
            End Get
        End Property

        Public Function CreatePlaylist(ByVal name As String) As IITPlaylist
            Dim element As XmlElement = Library.Add(Library.Document.DocumentElement, "Playlist")
            element.SetAttribute("Name", name)
            Library.Save()
            Return New IITUserPlaylist(Library, element)
        End Function
    End Class

    Public Class IITSourceCollection
        Inherits List(Of IITSource)
    End Class

    Public Class IITSource
        Private ReadOnly Library As LibraryFile

        Friend Sub New(ByVal library As LibraryFile)
            Me.Library = library
        End Sub

        Public ReadOnly Property Kind As ITSourceKind
            Get
                Return ITSourceKind.ITSourceKindLibrary
            End Get
        End Property

        Public ReadOnly Property Playlists As IITPlaylistCollection
            Get
                Return New IITPlaylistCollection(Library)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The library playlist and the user playlists, read anew at each use.
    ''' </summary>
    Public Class IITPlaylistCollection
        Implements IEnumerable
        Private ReadOnly Library As LibraryFile

        Friend Sub New(ByVal library As LibraryFile)
            Me.Library = library
        End Sub

        Private Function Playlists() As List(Of IITPlaylist)
            Dim result As New List(Of IITPlaylist) From {New IITLibraryPlaylist(Library, Nothing)}
            For Each element As XmlElement In Library.Elements("Playlist")
                result.Add(New IITUserPlaylist(Library, element))
            Next
            Return result
        End Function

        Public Function ItemByName(ByVal name As String) As IITPlaylist
            Return Playlists().Find(Function(playlist) playlist.Name = name)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Playlists().GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' A playlist; with no element it is the library playlist, which holds every track.
    ''' </summary>
    Public Class IITPlaylist
        Inherits LibraryElement

        Friend Sub New(ByVal library As LibraryFile, ByVal element As XmlElement)
            MyBase.New(library, element)
        End Sub

        Public ReadOnly Property Kind As ITPlaylistKind
            Get
                Return If(Element Is Nothing, ITPlaylistKind.ITPlaylistKindLibrary, ITPlaylistKind.ITPlaylistKindUser)
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return If(Element Is Nothing, "Library", GetValue("Name"))
            End Get
        End Property

        Public ReadOnly Property Visible As Boolean
            Get
                Return Element Is Nothing OrElse GetValue("Visible") <> "False"
            End Get
        End Property

        Public ReadOnly Property Tracks As IITTrackCollection
            Get
                Dim all As List(Of XmlElement) = Library.Elements("Track")
                If Element IsNot Nothing Then
                    all = Element.SelectNodes("Item").Cast(Of XmlElement).Select(Function(item) all.Find(Function(track) track.GetAttribute("Location") = item.GetAttribute("Location"))).ToList()
                End If
                ' The stub wraps every track as a file track, URL tracks included. iTunes gives
                ' URL tracks as IITURLTrack, which a cast to IITFileOrCDTrack does not accept.
                Return New IITTrackCollection(all.ConvertAll(Of IITTrack)(Function(track) New IITFileOrCDTrack(Library, track)))
            End Get
        End Property

        Public Sub Delete()
            Element.ParentNode.RemoveChild(Element)
            Library.Save()
        End Sub
    End Class

    Public Class IITUserPlaylist
        Inherits IITPlaylist

        Friend Sub New(ByVal library As LibraryFile, ByVal element As XmlElement)
            MyBase.New(library, element)
        End Sub

        Public ReadOnly Property Smart As Boolean
            Get
                Return GetValue("Smart") = "True"
            End Get
        End Property

        ''' <summary>
        ''' Adds the library's track at this location, first adding a file track to the library
        ''' when it has none there.
        ''' </summary>
        Public Sub AddFile(ByVal filePath As String)
            ' iTunes reads the new file's tags and returns an operation status for the add. The
            ' stub returns nothing and names the track after its file name, extension included,
            ' leaving every other field empty.
            Dim root As XmlElement = Library.Document.DocumentElement
            If Not Library.Elements("Track").Exists(Function(track) track.GetAttribute("Location") = filePath) Then
                Dim track As XmlElement = Library.Add(root, "Track")
                track.SetAttribute("Kind", "File")
                track.SetAttribute("Name", filePath.Substring(filePath.LastIndexOf("\") + 1))
                track.SetAttribute("Location", filePath)
                track.SetAttribute("DateAdded", Date.Now.ToString("s"))
                track.SetAttribute("ModificationDate", Date.Now.ToString("s"))
            End If
            Library.Add(Element, "Item").SetAttribute("Location", filePath)
            Library.Save()
        End Sub
    End Class

    Public Class IITLibraryPlaylist
        Inherits IITPlaylist

        Friend Sub New(ByVal library As LibraryFile, ByVal element As XmlElement)
            MyBase.New(library, element)
        End Sub

        ''' <summary>
        ''' The tracks whose name holds the text, whatever its case, or Nothing when there are none.
        ''' </summary>
        Public Function Search(ByVal text As String, ByVal field As ITPlaylistSearchField) As IITTrackCollection
            ' The field argument is ignored: the stub always searches track names, while iTunes
            ' searches the fields it is given.
            Dim found As List(Of IITTrack) = Tracks.Cast(Of IITTrack).Where(Function(track) track.Name.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0).ToList()
            Return If(found.Count = 0, Nothing, New IITTrackCollection(found))
        End Function
    End Class

    ''' <summary>
    ''' A collection indexed from 1, as iTunes' collections are.
    ''' </summary>
    Public Class OneBasedCollection(Of T)
        Implements IEnumerable
        Private ReadOnly Items As List(Of T)

        Friend Sub New(ByVal items As List(Of T))
            Me.Items = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return Items(index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class IITTrackCollection
        Inherits OneBasedCollection(Of IITTrack)

        Friend Sub New(ByVal tracks As List(Of IITTrack))
            MyBase.New(tracks)
        End Sub
    End Class

    Public Class IITArtworkCollection
        Inherits OneBasedCollection(Of IITArtwork)

        Friend Sub New(ByVal artworks As List(Of IITArtwork))
            MyBase.New(artworks)
        End Sub
    End Class

    Public Class IITTrack
        Inherits LibraryElement

        Friend Sub New(ByVal library As LibraryFile, ByVal element As XmlElement)
            MyBase.New(library, element)
        End Sub

        Public ReadOnly Property Kind As ITTrackKind
            Get
                Return CType([Enum].Parse(GetType(ITTrackKind), "ITTrackKind" & GetValue("Kind")), ITTrackKind)
            End Get
        End Property

        Public Property Name As String
            Get
                Return GetValue("Name")
            End Get
            Set(ByVal value As String)
                SetValue("Name", value)
            End Set
        End Property

        Public Property Rating As Integer
            Get
                Return CInt(Val(GetValue("Rating")))
            End Get
            Set(ByVal value As Integer)
                SetValue("Rating", value)
            End Set
        End Property

        Public ReadOnly Property DateAdded As Date
            Get
                Return Date.Parse(GetValue("DateAdded"), CultureInfo.InvariantCulture)
            End Get
        End Property

        Public ReadOnly Property ModificationDate As Date
            Get
                Return Date.Parse(GetValue("ModificationDate"), CultureInfo.InvariantCulture)
            End Get
        End Property
    End Class

    Public Class IITFileOrCDTrack
        Inherits IITTrack

        Friend Sub New(ByVal library As LibraryFile, ByVal element As XmlElement)
            MyBase.New(library, element)
        End Sub

        Public ReadOnly Property Location As String
            Get
                Return GetValue("Location")
            End Get
        End Property

        Public Property Artist As String
            Get
                Return GetValue("Artist")
            End Get
            Set(ByVal value As String)
                SetValue("Artist", value)
            End Set
        End Property

        Public Property AlbumArtist As String
            Get
                Return GetValue("AlbumArtist")
            End Get
            Set(ByVal value As String)
                SetValue("AlbumArtist", value)
            End Set
        End Property

        Public Property Album As String
            Get
                Return GetValue("Album")
            End Get
            Set(ByVal value As String)
                SetValue("Album", value)
            End Set
        End Property

        Public Property Compilation As Boolean
            Get
                Return GetValue("Compilation") = "True"
            End Get
            Set(ByVal value As Boolean)
                SetValue("Compilation", value)
            End Set
        End Property

        Public Property Year As Integer
            Get
                Return CInt(Val(GetValue("Year")))
            End Get
            Set(ByVal value As Integer)
                SetValue("Year", value)
            End Set
        End Property

        Public Property Genre As String
            Get
                Return GetValue("Genre")
            End Get
            Set(ByVal value As String)
                SetValue("Genre", value)
            End Set
        End Property

        Public Property TrackNumber As Integer
            Get
                Return CInt(Val(GetValue("TrackNumber")))
            End Get
            Set(ByVal value As Integer)
                SetValue("TrackNumber", value)
            End Set
        End Property

        Public Property PlayedCount As Integer
            Get
                Return CInt(Val(GetValue("PlayedCount")))
            End Get
            Set(ByVal value As Integer)
                SetValue("PlayedCount", value)
            End Set
        End Property

        Public ReadOnly Property Artwork As IITArtworkCollection
            Get
                Return New IITArtworkCollection(Element.SelectNodes("Artwork").Cast(Of XmlElement).Select(Function(art) New IITArtwork(Library, art)).ToList())
            End Get
        End Property

        ''' <summary>
        ''' Keeps the image file's bytes in the library.
        ''' </summary>
        Public Sub AddArtworkFromFile(ByVal filePath As String)
            ' iTunes returns the new artwork from this call; the stub returns nothing and stores
            ' the file's bytes as they are.
            Library.Add(Element, "Artwork").InnerText = Convert.ToBase64String(File.ReadAllBytes(filePath))
            Library.Save()
        End Sub
    End Class

    Public Class IITArtwork
        Inherits LibraryElement

        Friend Sub New(ByVal library As LibraryFile, ByVal element As XmlElement)
            MyBase.New(library, element)
        End Sub

        Public Sub Delete()
            Element.ParentNode.RemoveChild(Element)
            Library.Save()
        End Sub

        Public Sub SaveArtworkToFile(ByVal filePath As String)
            File.WriteAllBytes(filePath, Convert.FromBase64String(Element.InnerText))
        End Sub
    End Class
End Namespace

Imports System.Xml

' Stand-in for Windows Media Player's COM library (WMPLib): Windows Media Player is a host program
' these machines lack. It keeps the library in the XML file named by the environment variable
' WMP_LIBRARY: <WMP> holds Media elements whose attributes are the media's named attributes
' (names encoded as XML names, so WM/Genre is WM_x002F_Genre). A playlist is a Media element with
' MediaType "PlayList", its name in Title, and an Item child for each media, by SourceURL. Only
' the members MusicBridge calls are here.
Namespace WMPLib
    Public Class WindowsMediaPlayer
        Private ReadOnly Library As New LibraryFile("WMP_LIBRARY", "WMP")
        Public ReadOnly Property mediaCollection As New IWMPMediaCollection(Library)
        Public ReadOnly Property playlistCollection As New IWMPPlaylistCollection(Library)
        Public ReadOnly Property [Error] As New IWMPError
    End Class

    Public Class IWMPMediaCollection
        Private ReadOnly Library As LibraryFile

        Friend Sub New(ByVal library As LibraryFile)
            Me.Library = library
        End Sub

        ''' <summary>
        ''' The media whose attribute has this value, as a playlist.
        ''' </summary>
        Public Function getByAttribute(ByVal attribute As String, ByVal value As String) As IWMPPlaylist
            Return New IWMPPlaylist(Library, Nothing, Library.Elements("Media").FindAll(Function(media) media.GetAttribute(XmlConvert.EncodeLocalName(attribute)) = value))
        End Function
    End Class

    Public Class IWMPPlaylistCollection
        Private ReadOnly Library As LibraryFile

        Friend Sub New(ByVal library As LibraryFile)
            Me.Library = library
        End Sub

        Public Function getByName(ByVal name As String) As IWMPPlaylistArray
            Dim result As New IWMPPlaylistArray
            For Each media As XmlElement In Library.Elements("Media")
                If media.GetAttribute("MediaType") = "PlayList" AndAlso media.GetAttribute("Title") = name Then
                    result.Add(New IWMPPlaylist(Library, media))
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Makes an empty static playlist.
        ''' </summary>
        Public Function newPlaylist(ByVal name As String) As IWMPPlaylist
            Dim playlist As New IWMPPlaylist(Library, Library.Add(Library.Document.DocumentElement, "Media"))
            playlist.Element.SetAttribute("MediaType", "PlayList")
            playlist.Element.SetAttribute("PlaylistType", "wpl")
            playlist.setItemInfo("Title", name)
            Return playlist
        End Function
    End Class

    Public Class IWMPPlaylistArray
        Inherits List(Of IWMPPlaylist)
    End Class

    Public Class IWMPMedia3
        Inherits LibraryElement

        Friend Sub New(ByVal library As LibraryFile, ByVal element As XmlElement)
            MyBase.New(library, element)
        End Sub

        Public ReadOnly Property name As String
            Get
                Return getItemInfo("Title")
            End Get
        End Property

        ''' <summary>
        ''' The attribute's value, or "" where the media lacks it.
        ''' </summary>
        Public Function getItemInfo(ByVal attribute As String) As String
            Return GetValue(XmlConvert.EncodeLocalName(attribute))
        End Function

        Public Sub setItemInfo(ByVal attribute As String, ByVal value As String)
            SetValue(XmlConvert.EncodeLocalName(attribute), value)
        End Sub
    End Class

    ''' <summary>
    ''' A playlist of the library, or, with no element, the media a query found.
    ''' </summary>
    Public Class IWMPPlaylist
        Inherits IWMPMedia3
        Private ReadOnly Found As List(Of XmlElement)

        Friend Sub New(ByVal library As LibraryFile, ByVal element As XmlElement, Optional ByVal found As List(Of XmlElement) = Nothing)
            MyBase.New(library, element)
            Me.Found = found
        End Sub

        Private Function Items() As List(Of IWMPMedia3)
            Dim media As List(Of XmlElement) = Found
            If Element IsNot Nothing Then
                Dim all As List(Of XmlElement) = Library.Elements("Media")
                media = Entries().ConvertAll(Function(entry) all.Find(Function(m) m.GetAttribute("SourceURL") = entry.GetAttribute("SourceURL")))
            End If
            Return media.ConvertAll(Function(m) New IWMPMedia3(Library, m))
        End Function

        Private Function Entries() As List(Of XmlElement)
            Return Element.SelectNodes("Item").Cast(Of XmlElement).ToList()
        End Function

        Public ReadOnly Property count As Integer
            Get
                Return Items().Count
            End Get
        End Property

        ''' <summary>
        ''' The media at this position, counted from 0.
        ''' </summary>
        Public ReadOnly Property Item(ByVal index As Integer) As IWMPMedia3
            Get
                Return Items()(index)
            End Get
        End Property

        Public Sub appendItem(ByVal media As IWMPMedia3)
            Library.Add(Element, "Item").SetAttribute("SourceURL", media.getItemInfo("SourceURL"))
            Library.Save()
        End Sub

        Public Sub removeItem(ByVal media As IWMPMedia3)
            Element.RemoveChild(Entries().Find(Function(entry) entry.GetAttribute("SourceURL") = media.getItemInfo("SourceURL")))
            Library.Save()
        End Sub
    End Class

    ''' <summary>
    ''' The error queue. The stand-in raises no errors of its own, so it stays empty.
    ''' </summary>
    Public Class IWMPError
        Inherits List(Of IWMPErrorItem)

        Public Sub clearErrorQueue()
            Clear()
        End Sub

        Public ReadOnly Property errorCount As Integer
            Get
                Return Count
            End Get
        End Property
    End Class

    Public Class IWMPErrorItem
        Public Property errorDescription As String
    End Class
End Namespace

' Copies library data one direction at a time between the iTunes library (iTunesLib) and the
' Windows Media Player library (WMPLib): track details, ratings, album art and playlists. It can
' also export ratings to an XML file in the application data folder and import them back. Each
' button stores a mode in syncmethod and starts a single-threaded-apartment worker. syncThreadSub
' and the iTunes playlist thread both lead to doLibrarySync, which walks iTunes tracks, finds the
' WMP item with the same file path and hands the pair to a helper for that mode. The WMP playlist
' copy runs in its own thread. Workers touch controls only through the Invoke-based helpers, and
' runs are bracketed by disableButtons and enableButtons, which writes the log and ends the
' process in command-line mode.
Imports System.Windows.Forms
Imports System.Threading
Imports System.IO
Imports System.Xml

''' <summary>
''' Main form
''' </summary>
''' <remarks></remarks>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Private WithEvents backgroundWorker1 As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' The mode of the current run. Each click handler sets it before starting the worker thread,
    ''' which reads it through syncMethodProp as its first step, and writeLOG names it in the log
    ''' header.
    ''' </summary>
    Private syncmethod As syncTo
    ''' <summary>
    ''' When not Nothing, doLibrarySync walks these tracks instead of the whole iTunes library. The
    ''' iTunes playlist sync sets it for each playlist and resets it to Nothing afterwards, and the
    ''' stop button also resets it.
    ''' </summary>
    Private iTunesCollection As iTunesLib.IITTrackCollection
    ''' <summary>
    ''' Name of the iTunes playlist being copied. doLibrarySync looks up or creates the WMP playlist
    ''' of the same name.
    ''' </summary>
    Private iTunesPLName As String
    ''' <summary>
    ''' Carries the playlist-sync prompt state across the per-playlist calls to doLibrarySync.
    ''' PLTrue means the confirmation has not been answered yet, PLfalse means it was accepted, and
    ''' PLstop means it was declined and the playlist loop must end.
    ''' </summary>
    Private PLWarningFlag As PlayListStatus = PlayListStatus.PLTrue
    ''' <summary>
    ''' True when the program was started with arguments. It skips every confirmation prompt, lets
    ''' doLibrarySync proceed without asking, and makes enableButtons exit the process when a run
    ''' ends.
    ''' </summary>
    Private CLIMode As Boolean = False
    ''' <summary>
    ''' Set by the -SmartPL argument. In command-line mode it stands in for the answer to the smart
    ''' or auto playlist question.
    ''' </summary>
    Private CLISmartPL As Boolean = False
    ''' <summary>
    ''' Text cut from the top of TxtOut when it grows past its limit. It is only appended to, and
    ''' writeLOG writes it ahead of the current text, so the log keeps the whole output of the
    ''' session.
    ''' </summary>
    Private OutputText As String = ""
    ''' <summary>
    ''' True while a run is active and not stopped. The stop button and enableButtons set it False,
    ''' and the catch blocks print error details only while it is True, so exceptions caused by
    ''' aborting the worker do not flood the output.
    ''' </summary>
    Private stopStatus As Boolean = False
    ''' <summary>
    ''' Filled from the iTunes application object at the start of each doLibrarySync. ALLiTunesToWMP
    ''' reads the album artist only when this starts with "7.".
    ''' </summary>
    Private itunesVersion As String = ""
    ''' <summary>
    ''' Copied from the overwriteArt checkbox at the start of each doLibrarySync, so changing the
    ''' checkbox during a run does not affect that run.
    ''' </summary>
    Private replaceExistingArt As Boolean = False
    ''' <summary>
    ''' The most recently started worker. The stop button aborts this thread.
    ''' </summary>
    Private syncThread As Thread

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Makes sure the application data subfolder used for the log and the ratings XML exists.
        ' CreateDirectory does nothing when the folder is already there.
        Directory.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\DraneRio")
    End Sub

#Region "Properties"
    ''' <summary>
    ''' The number represents the method of sync being carried out based on the syncTo enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Property syncMethodProp() As syncTo
        Get
            Return syncmethod
        End Get
        Set(ByVal value As syncTo)
            syncmethod = value
        End Set
    End Property
    ''' <summary>
    ''' Name of the playlist being dealt with
    ''' </summary>
    ''' <remarks></remarks>
    Public Property iTunesPLNameProp() As String
        Get
            Return iTunesPLName
        End Get
        Set(ByVal Value As String)
            iTunesPLName = Value
        End Set
    End Property
    ''' <summary>
    ''' Flag denoting that the user wants to replace any existing art
    ''' </summary>
    ''' <remarks></remarks>
    Public Property replaceExistingArtProp() As Boolean
        Get
            Return replaceExistingArt
        End Get
        Set(ByVal value As Boolean)
            replaceExistingArt = value
        End Set
    End Property
    ''' <summary>
    ''' Flag for the stop button
    ''' </summary>
    ''' <remarks></remarks>
    Public Property stopStatusProp() As Boolean
        Get
            Return stopStatus
        End Get
        Set(ByVal value As Boolean)
            stopStatus = value
        End Set
    End Property
    ''' <summary>
    ''' Provision for determining the version of iTunes being used
    ''' </summary>
    ''' <remarks></remarks>
    Public Property iTunesVersionProp() As String
        Get
            Return itunesVersion
        End Get
        Set(ByVal value As String)
            itunesVersion = value
        End Set
    End Property
#End Region
#Region "Click events for main buttons"
    ''' <summary>
    ''' Each main button follows one pattern: store the mode, create a fresh worker on
    ''' syncThreadSub, mark the run as active and start it. The mode must be stored before Start
    ''' because the new thread reads it at once. This one starts the mode that copies iTunes track
    ''' details, rating and art onto the matched WMP items.
    ''' </summary>
    Private Sub syncAlltoWMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles syncArtist.Click
        syncmethod = syncTo.iTunesToWMP
        syncThread = New Thread(AddressOf syncThreadSub)
        ' A thread just created with New is in the Unstarted state, so this branch is the one that
        ' starts it.
        If syncThread.ThreadState = ThreadState.Unstarted Then
            ' Set before Start, so the catch blocks in the new thread report errors from the first
            ' track on.
            Me.stopStatusProp = True
            ' The apartment state can only be set before Start. This runs the worker in a
            ' single-threaded apartment, where it creates the iTunes and WMP COM objects and shows
            ' its message boxes.
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Starts the mode that copies names, artists, album, year, rating, genre, track number and art
    ''' from each matched WMP item onto the iTunes track.
    ''' </summary>
    Private Sub syncAllToItunesclick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyncAllToiTunes.Click
        syncmethod = syncTo.WMPtoiTunes
        syncThread = New Thread(AddressOf syncThreadSub)

        If syncThread.ThreadState = ThreadState.Unstarted Then
            Me.stopStatusProp = True
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Starts the mode in which doLibrarySync copies each matched track's iTunes rating to WMP
    ''' through moveiTunesRatings.
    ''' </summary>
    Private Sub iTunesRating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles iTunesRatingBTN.Click
        syncmethod = syncTo.iTunesRatings
        syncThread = New Thread(AddressOf syncThreadSub)

        If syncThread.ThreadState = ThreadState.Unstarted Then
            Me.stopStatusProp = True
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Starts the mode that copies WMP ratings onto the matched iTunes tracks through
    ''' moveWMPRatings.
    ''' </summary>
    Private Sub WMPRating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles syncRatingFromWMP.Click
        syncmethod = syncTo.WMPRatings
        syncThread = New Thread(AddressOf syncThreadSub)

        If syncThread.ThreadState = ThreadState.Unstarted Then
            Me.stopStatusProp = True
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Starts the mode that adds an image file from each matched WMP file's folder to the iTunes
    ''' track through moveAlbumArt.
    ''' </summary>
    Private Sub CoverSyncToiTunes(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCoverSyncToiTunes.Click
        syncmethod = syncTo.AlbumArt
        syncThread = New Thread(AddressOf syncThreadSub)

        If syncThread.ThreadState = ThreadState.Unstarted Then
            Me.stopStatusProp = True
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Starts the mode that saves each iTunes track's first artwork as folder.jpg beside the
    ''' matched WMP file through moveAlbumArtToWMP.
    ''' </summary>
    Private Sub btnCoverSyncToWMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCoverSyncToWMP.Click
        syncmethod = syncTo.AlbumArtToWMP
        syncThread = New Thread(AddressOf syncThreadSub)

        If syncThread.ThreadState = ThreadState.Unstarted Then
            Me.stopStatusProp = True
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Starts the export mode, which writes every rated iTunes file track to the ratings XML file
    ''' without looking anything up in WMP.
    ''' </summary>
    Private Sub ItExportBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItExportBtn.Click
        syncmethod = syncTo.iTunesRatingXMLExport
        syncThread = New Thread(AddressOf syncThreadSub)

        If syncThread.ThreadState = ThreadState.Unstarted Then
            Me.stopStatusProp = True
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Starts the import mode, which reads the ratings XML file and applies it to the iTunes
    ''' library instead of walking the track list.
    ''' </summary>
    Private Sub ItImportBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItImportBtn.Click
        syncmethod = syncTo.iTunesRatingsXMLImport
        syncThread = New Thread(AddressOf syncThreadSub)

        If syncThread.ThreadState = ThreadState.Unstarted Then
            Me.stopStatusProp = True
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Unlike the other buttons, this one resets the prompt state to PLTrue so the confirmation is
    ''' asked again for the new run. It also disables the buttons here on the UI thread, because its
    ''' worker calls doLibrarySync directly, once per playlist.
    ''' </summary>
    Private Sub iTPLSynctoWMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles iTPLSynctoWMP.Click
        syncmethod = syncTo.synciTPLtoWMP
        PLWarningFlag = PlayListStatus.PLTrue
        disableButtons()
        syncThread = New Thread(AddressOf iTPLSynctoWMPThread)
        If syncThread.ThreadState = ThreadState.Unstarted Then
            Me.stopStatusProp = True
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The worker started here does its own prompting and button handling without going through
    ''' doLibrarySync.
    ''' </summary>
    Private Sub WMPPLSynctoiT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WMPPLSynctoiT.Click
        syncmethod = syncTo.syncWMPPLtoiTunes
        PLWarningFlag = PlayListStatus.PLTrue
        syncThread = New Thread(AddressOf WMPPLSynctoiTThread)
        If syncThread.ThreadState = ThreadState.Unstarted Then
            Me.stopStatusProp = True
            syncThread.SetApartmentState(ApartmentState.STA)
            syncThread.Start()
        Else
            syncThread = Nothing
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Threaded version of the iTunes playlist to WMP sync
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub iTPLSynctoWMPThread()
        ' A new iTunes application object for this thread. doLibrarySync creates its own for each
        ' playlist.
        Dim Library As New iTunesLib.iTunesAppClass
        Dim itunesSource As iTunesLib.IITSource
        Dim iTunesPL As iTunesLib.IITPlaylist
        Dim iTunesPlColl As iTunesLib.IITPlaylistCollection
        Dim currentItSources As iTunesLib.IITSourceCollection = Library.Sources
        ' Read once, so every playlist below is synced with this same mode.
        Dim syncDirection As Form1.syncTo = syncMethodProp
        Dim promptSmart As Boolean = False
        ' Finds the main library source. If no source is of library kind, the loop ends with the
        ' variable holding the last source visited.
        For Each itunesSource In currentItSources
            If itunesSource.Kind = iTunesLib.ITSourceKind.ITSourceKindLibrary Then
                Exit For
            End If
        Next
        iTunesPlColl = itunesSource.Playlists

        ' The smart playlist choice is asked once for all playlists. In command-line mode the
        ' -SmartPL flag answers it instead.
        If CLIMode = False Then
            If MsgBox("Do you wish to include Smart Playlists (They will be converted as static playlists)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                promptSmart = True
            End If
        Else
            If CLISmartPL = True Then
                promptSmart = True
            End If
        End If
        For Each iTunesPL In iTunesPlColl
            ' Only user playlists are copied, and those with these built-in names are skipped by
            ' name.
            If iTunesPL.Kind = iTunesLib.ITPlaylistKind.ITPlaylistKindUser And Not iTunesPL.Name = "Party Shuffle" And Not iTunesPL.Name = "Purchased Music" And Not iTunesPL.Name = "Podcasts" And Not iTunesPL.Name = "Purchased" Then
                Dim smartchk As iTunesLib.IITUserPlaylist = CType(iTunesPL, iTunesLib.IITUserPlaylist)
                ' Hidden playlists are skipped. A smart playlist passes only when the user chose
                ' to include smart playlists, and its current tracks are then copied as a fixed
                ' list.
                If iTunesPL.Visible = True And Not (smartchk.Smart = True And promptSmart = False) Then
                    ' doLibrarySync reads these fields rather than parameters, so they are set
                    ' right before the call. The collection is cleared right after, so a later
                    ' whole-library sync does not pick up this playlist.
                    iTunesCollection = iTunesPL.Tracks
                    iTunesPLName = iTunesPL.Name
                    AppendTextSafe(Constants.vbNewLine & "Syncing playlist: " & iTunesPLName, TxtOut)
                    doLibrarySync(syncDirection)
                    iTunesCollection = Nothing
                End If
            End If
            ' Set by doLibrarySync when the user declines its confirmation on the first playlist.
            ' The loop then ends without touching further playlists.
            If PLWarningFlag = PlayListStatus.PLstop Then
                Exit For
            End If
        Next
        Library = Nothing
        ' doLibrarySync leaves the buttons disabled for playlist syncs, so they are restored once
        ' here after all playlists. This also writes the log and, in command-line mode, ends the
        ' process.
        enableButtons()
    End Sub
    ''' <summary>
    ''' Threaded version of the WMP Playlist to iTunes sync
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WMPPLSynctoiTThread()
        ' WMP playlists are copied into iTunes by deleting any iTunes playlist of the same name
        ' and creating it again. Tracks removed in WMP therefore do not linger in iTunes.
        Dim wmpPlayer As New WMPLib.WindowsMediaPlayer
        Dim iTunesAPI As New iTunesLib.iTunesAppClass
        Dim itunesSource As iTunesLib.IITSource
        Dim iTunesPL As iTunesLib.IITPlaylist
        Dim newItunesPL As iTunesLib.IITUserPlaylist
        Dim iTunesPlColl As iTunesLib.IITPlaylistCollection
        Dim wmpPlayerList As WMPLib.IWMPPlaylist
        Dim currentItSources As iTunesLib.IITSourceCollection = iTunesAPI.Sources
        Dim promptSmart As Boolean = False
        Dim errorFlag As Boolean = False
        ' Same library source lookup as in the iTunes playlist thread: the last source visited is
        ' kept if none is of library kind.
        For Each itunesSource In currentItSources
            If itunesSource.Kind = iTunesLib.ITSourceKind.ITSourceKindLibrary Then
                Exit For
            End If
        Next
        iTunesPlColl = itunesSource.Playlists
        ' Called from the worker thread; SetButton marshals each change to the UI thread.
        disableButtons()
        If CLIMode = False Then
            If MsgBox("Do you wish to include Auto Playlists (They will be converted as static playlists)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                promptSmart = True
            End If
        Else
            If CLISmartPL = True Then
                promptSmart = True
            End If
        End If
        ' In command-line mode OrElse short-circuits, so the replace question is never shown.
        If CLIMode = True OrElse MsgBox("Do you really want to replace all iTunes playlists?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Every playlist in the WMP library, as a list of media entries whose names are then
            ' looked up as playlists.
            wmpPlayerList = wmpPlayer.mediaCollection.getByAttribute("MediaType", "PlayList")
            For i As Integer = 0 To wmpPlayerList.count - 1
                ' Entries carrying a SyncOnly value are skipped. Only those where it is empty are
                ' copied.
                If wmpPlayerList.Item(i).getItemInfo("SyncOnly") = "" Then
                    ' getByName can return several playlists with the same name; only the first
                    ' one is used.
                    Dim wmpPLItem As WMPLib.IWMPPlaylistArray = wmpPlayer.playlistCollection.getByName(wmpPlayerList.Item(i).name)
                    Try
                        Dim itemPl As WMPLib.IWMPPlaylist = wmpPLItem.Item(0)

                        ' Static playlists (type "wpl") are always copied and auto playlists only
                        ' when the user chose to include them. A playlist named Podcasts is never
                        ' copied.
                        If Not itemPl.name = "Podcasts" And ((itemPl.getItemInfo("PlaylistType") = "Auto" And promptSmart = True) Or itemPl.getItemInfo("PlaylistType") = "wpl") Then
                            'update the playlist with the new info
                            errorFlag = False
                            For Each iTunesPL In iTunesPlColl
                                If iTunesPL.Name = itemPl.name Then
                                    'delete the iTunes playlist to get rid of orphans
                                    Try
                                        ' Exit For after a successful delete, so at most one
                                        ' iTunes playlist of this name is removed.
                                        iTunesPL.Delete()
                                        Exit For
                                    Catch ex As Exception
                                        'The playlist cannot be deleted, it is probably protected.
                                        AppendTextSafe(Constants.vbNewLine & "Unable to delete iTunes playlist " & iTunesPL.Name & ". This is possibly a protected playlist in iTunes. MusicBridge will not be able to sync a playlist with this name.", TxtOut)
                                        errorFlag = True
                                    End Try
                                End If
                            Next
                            ' If any same-named iTunes playlist could not be deleted, this name is
                            ' skipped and the WMP playlist is not copied.
                            If errorFlag = False Then
                                iTunesAPI.CreatePlaylist(itemPl.name)
                                ' The created playlist is looked up by name in the library
                                ' source's playlist collection, and its tracks are added there.
                                newItunesPL = iTunesPlColl.ItemByName(itemPl.name)
                                AppendTextSafe(Constants.vbNewLine & "Syncing playlist: " & itemPl.name & Constants.vbNewLine, TxtOut)
                                For y As Integer = 0 To itemPl.count - 1
                                    Dim wmpItem As WMPLib.IWMPMedia3 = itemPl.Item(y)
                                    AppendTextSafe(".", TxtOut)
                                    ' Each track is added to the new iTunes playlist by the file
                                    ' path that WMP records in SourceURL. The dot printed just
                                    ' before marks progress for each track.
                                    newItunesPL.AddFile(wmpItem.getItemInfo("SourceURL"))
                                Next
                            End If
                        End If
                    Catch ex As Exception
                        ' Any failure for this playlist is reported, and the loop moves on to the
                        ' next WMP playlist.
                        AppendTextSafe(Constants.vbNewLine & "Playlist match failed or user pressed the stop button", TxtOut)
                        AppendTextSafe(Constants.vbNewLine & "Error001: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                    End Try
                End If
            Next
        End If
        AppendTextSafe(Constants.vbNewLine & "Finished", TxtOut)
        wmpPlayer = Nothing
        iTunesAPI = Nothing
        ' Restores the buttons and writes the log. In command-line mode the process exits here.
        enableButtons()
    End Sub
    ''' <summary>
    ''' Worker body for all modes except the two playlist syncs. disableButtons runs on this thread,
    ''' and doLibrarySync calls enableButtons when it finishes.
    ''' </summary>
    Private Sub syncThreadSub()
        Dim syncDirection As Form1.syncTo = syncMethodProp
        disableButtons()
        Me.doLibrarySync(syncDirection)
    End Sub
    Private Sub stopProcess(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' IsAlive is False once the run has finished, so the stop button then does nothing.
        If syncThread.IsAlive Then
            ' Cleared before Abort, so the catch blocks the abort passes through in the worker
            ' skip their error output.
            stopStatusProp = False
            ' Abort raises a ThreadAbortException inside the worker at its current point. Work
            ' already done on earlier tracks stays in place.
            syncThread.Abort()
            AppendTextSafe(Constants.vbNewLine & "User pressed the stop button" & Constants.vbNewLine, TxtOut)
            ' Cleared here because an aborted iTunes playlist sync never reaches its own reset.
            ' Without this, a later library sync would walk that playlist's tracks.
            iTunesCollection = Nothing
            ' Runs on the UI thread. It also writes the log and, in command-line mode, exits.
            enableButtons()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Delegate for multithreaded interaction of the Textouput area
    ''' </summary>
    ''' <remarks></remarks>
#Region "Delegates for textarea"
    ''' <summary>
    ''' Each delegate matches the signature of the helper below that wraps it, so the helper can
    ''' pass itself to Invoke.
    ''' </summary>
    Delegate Sub SetButtonCallback(ByVal enabled As Boolean, ByVal button As Button)
    Delegate Sub AppendTextSafeCallback(ByVal text As String, ByVal textarea As TextBox)
    Delegate Sub ClearTextSafeCallback(ByVal textarea As TextBox)
#End Region
    ''' <summary>
    ''' Sets the control in a thread safe way
    ''' </summary>
    ''' <param name="enabled"></param>
    ''' <param name="button"></param>
    ''' <remarks></remarks>
    Private Sub SetButton(ByVal enabled As Boolean, ByVal button As Button)
        ' InvokeRequired is True on a worker thread. Invoke then runs this same method on the UI
        ' thread, where InvokeRequired is False and the button is set directly, and Invoke waits
        ' for that call to finish.
        If button.InvokeRequired Then
            Me.Invoke(New SetButtonCallback(AddressOf Me.SetButton), New Object() {enabled, button})
        Else
            button.Enabled = enabled
        End If
    End Sub
    ''' <summary>
    ''' Sets text on the main form in a thread safe way
    ''' </summary>
    ''' <param name="text">The text to be added to the form</param>
    ''' <param name="textarea">The textbox containing the text</param>
    ''' <remarks></remarks>
    Private Sub AppendTextSafe(ByVal text As String, ByVal textarea As TextBox)
        If textarea.InvokeRequired Then
            ' The arguments go into an Object array in parameter order. The worker blocks until
            ' the text has been appended.
            Me.Invoke(New AppendTextSafeCallback(AddressOf Me.AppendTextSafe), New Object() {text, textarea})
        Else
            ' AppendText raises TextChanged, where the box is trimmed once it grows past its
            ' limit.
            textarea.AppendText(text)
        End If
    End Sub
    ''' <summary>
    ''' Clears the text on the form in a thread safe way
    ''' </summary>
    ''' <param name="textarea">The textbox to clear</param>
    ''' <remarks></remarks>
    Private Sub ClearTextSafe(ByVal textarea As TextBox)
        If textarea.InvokeRequired Then
            ' Same marshalling pattern as SetButton, so the box is cleared only on the UI thread.
            Me.Invoke(New ClearTextSafeCallback(AddressOf Me.ClearTextSafe), New Object() {textarea})
        Else
            textarea.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Disables buttons to prevent them being clicked while a sync is under way
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub disableButtons()
        backgroundWorker1.RunWorkerAsync()
        SetButton(False, btnSyncAllToiTunes)
        SetButton(False, btnCoverSyncToiTunes)
        SetButton(False, btnCoverSyncToWMP)
        SetButton(False, syncArtist)
        SetButton(False, syncRatingFromWMP)
        SetButton(False, iTunesRatingBTN)
        SetButton(False, ItImportBtn)
        SetButton(False, ItExportBtn)
        SetButton(False, iTPLSynctoWMP)
        SetButton(False, WMPPLSynctoiT)
        ' The stop button is the only one of these controls left enabled during a run.
        SetButton(True, btnStop)
    End Sub
    ''' <summary>
    ''' Enable buttons after a sync has been completed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub enableButtons()
        ' Stop is disabled first and the run is marked inactive, so late error output from a dying
        ' worker is suppressed.
        SetButton(False, btnStop)
        stopStatusProp = False
        SetButton(True, btnSyncAllToiTunes)
        SetButton(True, btnCoverSyncToiTunes)
        SetButton(True, btnCoverSyncToWMP)
        SetButton(True, syncArtist)
        SetButton(True, syncRatingFromWMP)
        SetButton(True, iTunesRatingBTN)
        SetButton(True, ItImportBtn)
        SetButton(True, ItExportBtn)
        SetButton(True, iTPLSynctoWMP)
        SetButton(True, WMPPLSynctoiT)
        ' The log is written every time this runs, whether the run finished, failed or was
        ' stopped.
        writeLOG()
        If CLIMode = True Then
            ' In command-line mode the process ends after the first run with exit code -1,
            ' whatever the outcome.
            Environment.Exit(-1)
        End If
    End Sub
    ''' <summary>
    ''' Writes the process log to disk
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub writeLOG()
        Try
            ' A StreamWriter opened on a path alone overwrites the file. The log therefore holds
            ' the latest header followed by the output kept for this session.
            Dim writelogFile As New StreamWriter(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\DraneRio\MusicBridgeLog.txt")
            writelogFile.WriteLine("=======================================================================")
            writelogFile.WriteLine("MusicBridge Action: " & syncMethodProp.ToString & " finished @:" & DateTime.Now)
            writelogFile.WriteLine("=======================================================================")
            ' Text trimmed earlier from TxtOut comes first, then what is still shown, so the log
            ' reads in order.
            writelogFile.WriteLine(OutputText & vbNewLine & TxtOut.Text)
            ' Close flushes the buffered text to disk and releases the file for the next run.
            writelogFile.Close()
        Catch ex As Exception
            ' A log failure is only reported in the output box; the run's result is unaffected.
            AppendTextSafe("Writing to LOG failed", TxtOut)
            AppendTextSafe(Constants.vbNewLine & "Error002: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
        End Try
    End Sub
    ''' <summary>
    ''' Method containing most of the logic for the various syncs
    ''' </summary>
    ''' <param name="syncDirection"></param>
    ''' <remarks></remarks>
    Private Sub doLibrarySync(ByVal syncDirection As syncTo)
        ' Declared outside the Try so the outer catch can close it. It stays Nothing unless an
        ' export is being set up.
        Dim xmlWriter As XmlTextWriter
        Try
            ' A fresh iTunes application object and WMP player are created on each call. In a
            ' playlist run this happens once per playlist.
            Dim itunesAPI As New iTunesLib.iTunesAppClass
            Dim itunesPlayList As iTunesLib.IITLibraryPlaylist = itunesAPI.LibraryPlaylist
            ' Stored for ALLiTunesToWMP, which reads the album artist only for versions starting
            ' with "7.".
            iTunesVersionProp = itunesAPI.Version
            Dim wmpPlayer As New WMPLib.WindowsMediaPlayer
            Dim wmpPlayerMedCol As WMPLib.IWMPMediaCollection = wmpPlayer.mediaCollection

            Dim iTunesFileOrCD As iTunesLib.IITFileOrCDTrack
            Dim iTunesItem As iTunesLib.IITTrack
            Dim trackCollection As iTunesLib.IITTrackCollection
            Dim wmpItem As WMPLib.IWMPMedia3
            ' These defaults stand until a date criterion below replaces one of them. Only tracks
            ' on or after each limit pass the filter in the walk.
            Dim iTunesDateAdded As Date = "02/11/1974"
            Dim wmpSourceAddedDate As Date = "02/11/1974"
            Dim wmpModDate As Date = "02/11/1974"
            ' Kept as a string. It is converted to a date when compared with the iTunes
            ' modification date in the walk.
            Dim wmpModDateDest As String = "02/11/1974"
            Dim promptString As String = ""
            Dim iTunesPath As String
            ' Path of the last album art file handled in this run. It is passed by reference, so
            ' moveAlbumArtToWMP skips later tracks from the same folder.
            Dim WMPLastAlbumFile As String = ""
            Dim actionAllow As Boolean = False
            ' Current 1-based position in the iTunes track collection.
            Dim nodeCount As Integer = 1
            ' Counts consecutive failed attempts on the current track, for the retry rule in the
            ' walk below.
            Dim failCheck As Integer = 0
            replaceExistingArtProp = overwriteArt.Checked
            ' Command-line runs proceed without confirmation. Interactive runs proceed only once
            ' the prompt below is answered Yes.
            If CLIMode = True Then
                actionAllow = True
            Else
                actionAllow = False
            End If
            Try
                ' A playlist run supplies its own tracks through iTunesCollection. Otherwise the
                ' whole library is walked.
                If iTunesCollection Is Nothing Then
                    trackCollection = itunesPlayList.Tracks
                Else
                    trackCollection = iTunesCollection
                End If
            Catch ex As Exception
                AppendTextSafe(Constants.vbNewLine & "Error003: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                Exit Sub
            End Try
            ' Each mode gets its own confirmation text. syncWMPPLtoiTunes has none here because it
            ' does not come through this method.
            If CLIMode = False Then
                If syncDirection = syncTo.WMPtoiTunes Then
                    promptString = "Do you really want to replace all iTunes info with WMP info?"
                ElseIf syncDirection = syncTo.iTunesToWMP Then
                    promptString = "Do you really want to replace all WMP info with iTunes info?"
                ElseIf syncDirection = syncTo.AlbumArt Then
                    promptString = "Do you really want to replace all iTunes album art from WMP?"
                ElseIf syncDirection = syncTo.iTunesRatings Then
                    promptString = "Do you really want to replace all WMP ratings from iTunes?"
                ElseIf syncDirection = syncTo.WMPRatings Then
                    promptString = "Do you really want to replace all iTunes ratings from WMP?"
                ElseIf syncDirection = syncTo.iTunesRatingXMLExport Then
                    promptString = "Do you really want to export all iTunes ratings?"
                ElseIf syncDirection = syncTo.iTunesRatingsXMLImport Then
                    promptString = "Do you really want to replace all iTunes ratings?"
                ElseIf syncDirection = syncTo.AlbumArtToWMP Then
                    promptString = "Do you really want to replace all WMP album art?"
                ElseIf syncDirection = syncTo.synciTPLtoWMP Then
                    ' Only the first playlist of a playlist run asks; later ones get an empty
                    ' prompt.
                    If PLWarningFlag = PlayListStatus.PLTrue Then
                        promptString = "Do you really want to replace all WMP playlists?"
                    Else
                        promptString = ""
                    End If
                End If
            End If
            ' PLWarningFlag makes a multi-playlist run prompt only once. The first playlist asks,
            ' and Yes moves the flag to PLfalse, so later playlists get an empty prompt and
            ' proceed through the ElseIf. No leaves actionAllow False, and the Else below sets
            ' PLstop. The answer comes before the XML file or a WMP playlist is touched, so No
            ' changes neither.
            If Not promptString = "" Then
                If MsgBox(promptString, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    actionAllow = True
                    PLWarningFlag = PlayListStatus.PLfalse
                End If
            ElseIf PLWarningFlag = PlayListStatus.PLfalse Then
                actionAllow = True
            End If
            'Set up an xmlfile if ratings are being exported
            ' If the file cannot be opened, the sync ends before any track is read, and the buttons
            ' come back (in CLI mode, the run exits).
            If syncDirection = syncTo.iTunesRatingXMLExport And actionAllow = True Then
                Try
                    ' Passing Nothing as the encoding writes UTF-8 and leaves the encoding
                    ' attribute out of the declaration. The file is replaced on each export.
                    xmlWriter = New XmlTextWriter(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\DraneRio\itunesRatings.xml", Nothing)
                Catch ex As Exception
                    AppendTextSafe(Constants.vbNewLine & "The XML file is locked, try closing and reopening MusicBridge", TxtOut)
                    AppendTextSafe(Constants.vbNewLine & "Error003: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                    enableButtons()
                    Exit Sub
                End Try

                ' Whitespace from this indentation does not disturb the import, which sets
                ' WhitespaceHandling.None when reading.
                xmlWriter.Indentation = 4
                xmlWriter.IndentChar = " "
                xmlWriter.Formatting = Formatting.Indented
                xmlWriter.WriteStartDocument()
                ' Library is the root element. Each exported Track becomes its child, and the root
                ' is closed after the track walk.
                xmlWriter.WriteStartElement("Library")
            End If

            'Handling for the playlist sync
            Dim wmpPlaylist As WMPLib.IWMPPlaylist
            Dim wmppl As WMPLib.IWMPPlaylistArray
            If syncDirection = syncTo.synciTPLtoWMP And actionAllow = True Then
                Try
                    ' Every WMP playlist with the iTunes playlist's name. Those without a SyncOnly
                    ' value are emptied and refilled rather than recreated.
                    wmppl = wmpPlayer.playlistCollection.getByName(iTunesPLName)
                    If wmppl.count > 0 Then
                        For k As Integer = 0 To wmppl.count - 1
                            Try
                                If wmppl.Item(k).getItemInfo("SyncOnly") = "" Then
                                    wmpPlaylist = wmppl.Item(k)
                                    ' Items are removed from the last index down, so each removal
                                    ' leaves the indices still to be visited unchanged.
                                    For j As Integer = wmpPlaylist.count - 1 To 0 Step -1
                                        wmpPlaylist.removeItem(wmpPlaylist.Item(j))
                                    Next
                                End If
                            Catch ex As Exception
                                ' If reading the only same-named playlist fails, a new playlist
                                ' with that name is created to receive the tracks.
                                If wmppl.count = 1 Then
                                    wmpPlaylist = wmpPlayer.playlistCollection.newPlaylist(iTunesPLName)
                                End If
                            End Try
                        Next
                    Else
                        ' No WMP playlist has this name yet, so one is created.
                        wmpPlaylist = wmpPlayer.playlistCollection.newPlaylist(iTunesPLName)
                    End If
                Catch ex As Exception
                    ' If this setup fails, wmpPlaylist may be unset. Each matched track then fails
                    ' in syncPLtoWMP and is reported on its own.
                    AppendTextSafe(Constants.vbNewLine & "Playlist match failed or user pressed stop button", TxtOut)
                    AppendTextSafe(Constants.vbNewLine & "Error004: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                End Try
            End If
            If actionAllow = True Then
                ' A playlist run keeps the output of earlier playlists; every other run starts
                ' with an empty box.
                If Not syncDirection = syncTo.synciTPLtoWMP Then
                    ClearTextSafe(TxtOut)
                End If
                AppendTextSafe(Constants.vbNewLine & "Starting...@ " & System.DateTime.Now, TxtOut)
                ' The two date pickers feed different limits depending on direction. For modes
                ' reading from WMP, a source added date limits the WMP acquisition time; for modes
                ' reading from iTunes, it limits the iTunes date added.
                If AddedDateRad.Checked = True Then
                    If syncDirection = syncTo.WMPRatings Or syncDirection = syncTo.WMPtoiTunes Or syncDirection = syncTo.AlbumArt Then
                        wmpSourceAddedDate = srcModDate.Value
                        AppendTextSafe("Using date criteria:" & Constants.vbNewLine & "Source Files Added after " & srcModDate.Value & Constants.vbNewLine, TxtOut)
                    ElseIf syncDirection = syncTo.iTunesRatings Or syncDirection = syncTo.iTunesToWMP Or syncDirection = syncTo.iTunesRatingXMLExport Or syncDirection = syncTo.AlbumArtToWMP Then
                        iTunesDateAdded = srcModDate.Value
                        AppendTextSafe("Using date criteria:" & Constants.vbNewLine & "Source Files Added after " & srcModDate.Value & Constants.vbNewLine, TxtOut)
                    End If
                End If
                ' A source modified date applies only to modes reading from iTunes, and it limits
                ' the iTunes modification date.
                If srcModeDateRad.Checked = True Then
                    If syncDirection = syncTo.iTunesRatings Or syncDirection = syncTo.iTunesToWMP Or syncDirection = syncTo.iTunesRatingXMLExport Then
                        wmpModDate = srcModDate.Value
                        AppendTextSafe("Using date criteria:" & Constants.vbNewLine & "Source Files modified after " & srcModDate.Value & Constants.vbNewLine, TxtOut)
                    End If
                End If
                ' A destination modified date applies only to modes writing into iTunes. It also
                ' limits the iTunes modification date, through the string limit.
                If DestModifiedRad.Checked = True Then
                    If syncDirection = syncTo.WMPRatings Or syncDirection = syncTo.WMPtoiTunes Or syncDirection = syncTo.AlbumArt Then
                        wmpModDateDest = DestModifiedDate.Value
                        AppendTextSafe("Using date criteria:" & Constants.vbNewLine & "Destination Files modified after " & DestModifiedDate.Value & Constants.vbNewLine, TxtOut)
                    End If
                End If
                ' A destination added date limits the side being written: the iTunes date added
                ' for modes writing to iTunes, and the WMP acquisition time for modes writing to
                ' WMP. Playlist sync and import appear in none of these lists, so no criterion
                ' applies to them.
                If DestAddedDatRad.Checked = True Then
                    If syncDirection = syncTo.WMPRatings Or syncDirection = syncTo.WMPtoiTunes Or syncDirection = syncTo.AlbumArt Then
                        iTunesDateAdded = DestModifiedDate.Value
                        AppendTextSafe("Using date criteria:" & Constants.vbNewLine & "Destination Files Added after " & DestModifiedDate.Value & Constants.vbNewLine, TxtOut)
                    ElseIf syncDirection = syncTo.iTunesRatings Or syncDirection = syncTo.iTunesToWMP Or syncDirection = syncTo.iTunesRatingXMLExport Or syncDirection = syncTo.AlbumArtToWMP Then
                        wmpSourceAddedDate = DestModifiedDate.Value
                        AppendTextSafe("Using date criteria:" & Constants.vbNewLine & "Destination Files Added after " & DestModifiedDate.Value & Constants.vbNewLine, TxtOut)
                    End If
                End If

                If syncDirection = syncTo.iTunesRatingsXMLImport Then
                    ' Import does not walk the track list. It works from the XML file and searches
                    ' the library itself.
                    iTunesRatingImport(itunesPlayList)
                Else
                    ' For a collection of 3 tracks, nodeCount takes the values 1, 2 and 3, and the
                    ' loop ends when it reaches 4.
                    While nodeCount <= trackCollection.Count
                        Try
                            iTunesItem = trackCollection.Item(nodeCount)
                            Try
                                ' A failure to clear the queue is only noted, and the track is
                                ' still processed. The dot printed here is the progress mark for
                                ' each track.
                                wmpPlayer.Error.clearErrorQueue()
                                AppendTextSafe(".", TxtOut)
                            Catch
                                AppendTextSafe("Error in clearErrorQueue, keep going", TxtOut)
                            End Try
                            ' Only file tracks are handled. Other kinds are counted and skipped
                            ' without output.
                            If iTunesItem.Kind = iTunesLib.ITTrackKind.ITTrackKindFile Then
                                Try
                                    ' A track passes only if it was added on or after the added
                                    ' limit and modified on or after both modification limits.
                                    ' Limits not set by a criterion keep their defaults.
                                    If iTunesItem.DateAdded >= iTunesDateAdded And iTunesItem.ModificationDate >= wmpModDate And iTunesItem.ModificationDate >= wmpModDateDest Then
                                        ' The file-track view is needed for Location, the file
                                        ' path used both for export and for the WMP lookup.
                                        iTunesFileOrCD = iTunesItem
                                        iTunesPath = iTunesFileOrCD.Location
                                        If syncDirection = syncTo.iTunesRatingXMLExport Then
                                            ' Export works from iTunes alone, so no WMP match is
                                            ' needed.
                                            iTunesRatingExport(iTunesItem, iTunesPath, xmlWriter)
                                        Else
                                            ' The WMP item is found by a SourceURL equal to the
                                            ' iTunes path. A track with no WMP entry at that path
                                            ' gets Nothing.
                                            wmpItem = matchFile(iTunesPath, wmpPlayerMedCol)
                                            If Not (wmpItem Is Nothing) Then
                                                ' AcquisitionTime is read as a string and compared
                                                ' with the date limit. Tracks acquired earlier are
                                                ' skipped.
                                                If wmpItem.getItemInfo("AcquisitionTime") >= wmpSourceAddedDate Then
                                                    If syncDirection = syncTo.iTunesToWMP Then
                                                        ALLiTunesToWMP(iTunesFileOrCD, wmpItem, WMPLastAlbumFile)
                                                    ElseIf syncDirection = syncTo.WMPtoiTunes Then
                                                        ALLWMPToiTunes(iTunesFileOrCD, wmpItem)
                                                    ElseIf syncDirection = syncTo.AlbumArt Then
                                                        moveAlbumArt(wmpItem, iTunesFileOrCD)
                                                    ElseIf syncDirection = syncTo.AlbumArtToWMP Then
                                                        moveAlbumArtToWMP(wmpItem, iTunesFileOrCD, WMPLastAlbumFile)
                                                    ElseIf syncDirection = syncTo.iTunesRatings Then
                                                        moveiTunesRatings(wmpItem, iTunesFileOrCD)
                                                        AppendTextSafe(vbNewLine & iTunesFileOrCD.Name & "(iTunes) rating being copied to " & wmpItem.getItemInfo("Title") & "(WMP)" & vbNewLine, TxtOut)
                                                    ElseIf syncDirection = syncTo.WMPRatings Then
                                                        moveWMPRatings(wmpItem, iTunesFileOrCD)
                                                        AppendTextSafe(vbNewLine & wmpItem.getItemInfo("Title") & "(WMP) rating being copied to " & iTunesFileOrCD.Name & "(iTunes)" & vbNewLine, TxtOut)
                                                    ElseIf syncDirection = syncTo.synciTPLtoWMP Then
                                                        ' Tracks go into the WMP playlist in the order of
                                                        ' the iTunes playlist being walked.
                                                        syncPLtoWMP(wmpItem, wmpPlaylist)
                                                    End If
                                                End If
                                            Else
                                                'Anything that needs doing to non-synced items
                                                If syncDirection = syncTo.synciTPLtoWMP Then
                                                    ' Unmatched tracks are reported only for playlist
                                                    ' runs; other modes skip them without output.
                                                    AppendTextSafe(vbNewLine & "No match in WMP found for " & iTunesFileOrCD.Location & vbNewLine, TxtOut)
                                                End If
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                    ' A stopped run prints nothing here. Otherwise the file, the
                                    ' newest WMP error and the exception text are shown, and the
                                    ' walk goes on with the next track.
                                    If stopStatusProp = True Then
                                        AppendTextSafe("FAIL: " & iTunesFileOrCD.Location & vbNewLine, TxtOut)
                                        ' The WMP error queue was cleared at the top of this
                                        ' iteration, so its last entry, if any, relates to this
                                        ' track.
                                        If wmpPlayer.Error.errorCount > 0 Then
                                            AppendTextSafe(vbNewLine & "WMP Error Code: " & wmpPlayer.Error.item(wmpPlayer.Error.errorCount - 1).errorDescription & " " & Constants.vbNewLine, TxtOut)
                                        End If
                                        AppendTextSafe(Constants.vbNewLine & "Error005: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                                    End If
                                End Try
                            End If
                            ' Reached only when nothing escaped the inner handlers. It moves to
                            ' the next track and resets the retry count.
                            nodeCount += 1
                            failCheck = 0
                        Catch
                            AppendTextSafe("There was an error in this iteration, trying again", TxtOut)
                            ' An exception outside the inner handlers, such as one from reading
                            ' the track itself, retries the same position. failCheck reaches 6 on
                            ' the sixth consecutive failure, which skips the track, and each
                            ' success resets it.
                            failCheck += 1
                            If failCheck > 5 Then
                                nodeCount += 1
                                failCheck = 0
                                AppendTextSafe("Tried this track 5 times, moving on", TxtOut)
                            End If
                        End Try
                    End While
                    'Close the XML writer if performing an rating export
                    If syncDirection = syncTo.iTunesRatingXMLExport Then
                        ' Closes the Library root and the document. Close also releases the file
                        ' so a later import or export can open it.
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteEndDocument()
                        xmlWriter.Flush()
                        xmlWriter.Close()
                    End If
                End If
            Else
                ' Declined or not allowed: nothing was processed, and PLstop tells the playlist
                ' loop to end.
                PLWarningFlag = PlayListStatus.PLstop
            End If
            AppendTextSafe(Constants.vbNewLine & "Finished" & Constants.vbNewLine, TxtOut)
            ' Playlist runs restore the buttons once, after the last playlist, in the calling
            ' thread rather than after each playlist.
            If Not syncDirection = syncTo.synciTPLtoWMP Then
                enableButtons()
            End If
            itunesAPI = Nothing
            wmpPlayer = Nothing
        Catch ex As Exception
            ' This catch also receives exceptions from stopping the worker. With stopStatus False
            ' they are not printed.
            If stopStatusProp = True Then
                AppendTextSafe(Constants.vbNewLine & "You pressed stop or there was an error" & Constants.vbNewLine, TxtOut)
                AppendTextSafe(Constants.vbNewLine & "Error006: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
            End If
            ' A stopped or failed export closes its file, so the next export can open it.
            If Not xmlWriter Is Nothing Then
                xmlWriter.Close()
            End If
            ' The buttons are restored after any failure that reaches this catch, also during a
            ' playlist run.
            enableButtons()
        End Try
    End Sub
    ''' <summary>
    ''' iTunes to WMP sync
    ''' </summary>
    ''' <param name="iTunesfile"></param>
    ''' <param name="WMPitem"></param>
    ''' <param name="WMPLastAlbumFile"></param>
    ''' <remarks></remarks>
    Private Sub ALLiTunesToWMP(ByVal iTunesfile As iTunesLib.IITFileOrCDTrack, ByVal WMPitem As WMPLib.IWMPMedia3, ByRef WMPLastAlbumFile As String)
        Dim wmpYear As String
        Dim compilationCheck As String = ""
        AppendTextSafe(vbNewLine & iTunesfile.Name & " information being copied to " & WMPitem.getItemInfo("Title") & vbNewLine, TxtOut)
        ' Fields are written to WMP one at a time. If a write outside the album artist block
        ' throws, this track stops there, and the fields written before it stay changed.
        WMPitem.setItemInfo("Title", iTunesfile.Name)
        WMPitem.setItemInfo("Author", iTunesfile.Artist)
        Try
            ' The album artist is read only from versions starting with "7.". For other versions
            ' compilationCheck stays empty, so the album artist falls back to Various Artists or
            ' the track artist.
            If iTunesVersionProp.StartsWith("7.") Then
                compilationCheck = iTunesfile.AlbumArtist
            End If
            ' A compilation with no album artist gets "Various Artists", and a non-compilation
            ' with none gets the track artist. An album artist that is set is copied as is.
            If iTunesfile.Compilation = True And compilationCheck = "" Then
                WMPitem.setItemInfo("AlbumArtist", "Various Artists")
            ElseIf compilationCheck = "" Then
                WMPitem.setItemInfo("AlbumArtist", iTunesfile.Artist)
            Else
                WMPitem.setItemInfo("AlbumArtist", iTunesfile.AlbumArtist)
            End If
        Catch exp As Exception
            AppendTextSafe("There was an error in the compilation check" & vbNewLine, TxtOut)
            AppendTextSafe(Constants.vbNewLine & "Error020: " & exp.Message & " " & Constants.vbNewLine, TxtOut)
        End Try
        WMPitem.setItemInfo("Album", iTunesfile.Album)
        ' The year becomes a fixed date string: for a year value Y it is "1/1/Y 6:00:00 AM".
        ' ALLWMPToiTunes reads the year back as the four characters after the last slash.
        wmpYear = "1/1/" & iTunesfile.Year & " 6:00:00 AM"
        WMPitem.setItemInfo("ReleaseDate", wmpYear)
        ' Ratings use the same mapping as the ratings-only mode.
        moveiTunesRatings(WMPitem, iTunesfile)
        WMPitem.setItemInfo("WM/Genre", iTunesfile.Genre)
        WMPitem.setItemInfo("WM/TrackNumber", iTunesfile.TrackNumber)
        If includePlayCount.Checked = True Then
            ' Play counts are copied only when the include play count option is checked.
            WMPitem.setItemInfo("UserPlayCount", iTunesfile.PlayedCount)
        End If
        ' Art goes through the shared last-folder value, so one folder.jpg is written per album
        ' folder during the run.
        moveAlbumArtToWMP(WMPitem, iTunesfile, WMPLastAlbumFile)
    End Sub
    ''' <summary>
    ''' wmp to iTunes sync
    ''' </summary>
    ''' <param name="iTunesfile"></param>
    ''' <param name="WMPitem"></param>
    ''' <remarks></remarks>
    Private Sub ALLWMPToiTunes(ByVal iTunesfile As iTunesLib.IITFileOrCDTrack, ByVal WMPitem As WMPLib.IWMPMedia3)
        Dim wmpYear As String
        AppendTextSafe(vbNewLine & WMPitem.getItemInfo("Title") & " information being copied to " & iTunesfile.Name & vbNewLine, TxtOut)
        iTunesfile.Name = WMPitem.getItemInfo("Title")
        iTunesfile.Artist = WMPitem.getItemInfo("Author")
        ' The album artist is copied without a check, so an empty WMP value empties it in iTunes.
        iTunesfile.AlbumArtist = WMPitem.getItemInfo("AlbumArtist")
        ' Compilation is only ever turned on here, never off, so a track flagged earlier stays
        ' flagged.
        If WMPitem.getItemInfo("AlbumArtist") = "Various Artists" Then
            iTunesfile.Compilation = True
        End If
        iTunesfile.Album = WMPitem.getItemInfo("Album")
        If Not WMPitem.getItemInfo("ReleaseDate") = "" Then
            ' Takes the four characters after the last slash, so "1/1/Y 6:00:00 AM" with a
            ' four-digit Y gives Y. With no slash, LastIndexOf gives -1 and the first four
            ' characters are taken. Fewer than four characters after the slash throws, and the
            ' caller reports the track as failed.
            wmpYear = WMPitem.getItemInfo("ReleaseDate").Substring(WMPitem.getItemInfo("ReleaseDate").LastIndexOf("/") + 1, 4)
            iTunesfile.Year = Convert.ToInt32(wmpYear)
        End If
        moveWMPRatings(WMPitem, iTunesfile)
        iTunesfile.Genre = WMPitem.getItemInfo("WM/Genre")
        ' An empty track number leaves the iTunes value unchanged instead of being converted.
        If Not WMPitem.getItemInfo("WM/TrackNumber") = "" Then
            iTunesfile.TrackNumber = WMPitem.getItemInfo("WM/TrackNumber")
        End If
        If includePlayCount.Checked = True Then
            iTunesfile.PlayedCount = WMPitem.getItemInfo("UserPlayCount")
        End If
        ' The art copy follows the overwrite option: tracks that already have art keep it unless
        ' overwrite is on.
        moveAlbumArt(WMPitem, iTunesfile)
    End Sub
    ''' <summary>
    ''' iTunes rating export
    ''' </summary>
    ''' <param name="iTunesitem"></param>
    ''' <param name="iTunesPath"></param>
    ''' <param name="ratingsXML"></param>
    ''' <remarks></remarks>
    Private Sub iTunesRatingExport(ByVal iTunesitem As iTunesLib.IITTrack, ByVal iTunesPath As String, ByRef ratingsXML As XmlTextWriter)
        ' Unrated tracks (rating 0) are left out, so an import never clears a rating.
        If iTunesitem.Rating <> 0 Then
            AppendTextSafe(Constants.vbNewLine & "Saving rating for: " & iTunesitem.Name, TxtOut)
            ' The child order FilePath, TrackName, Rating must stay fixed, because
            ' iTunesRatingImport reads the children by position 0, 1 and 2.
            ratingsXML.WriteStartElement("Track")
            ratingsXML.WriteElementString("FilePath", iTunesPath)
            ratingsXML.WriteElementString("TrackName", iTunesitem.Name)
            ratingsXML.WriteElementString("Rating", iTunesitem.Rating)
            ratingsXML.WriteEndElement()
        End If
    End Sub
    ''' <summary>
    ''' iTunes rating import
    ''' </summary>
    ''' <param name="libraryPlaylist"></param>
    ''' <remarks></remarks>
    Private Sub iTunesRatingImport(ByVal libraryPlaylist As iTunesLib.IITLibraryPlaylist)
        ' Reads the file the export writes, from the same application data folder.
        Dim ratingsXML As XmlTextReader = New XmlTextReader(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\DraneRio\itunesRatings.xml")
        Dim ratingsDoc As XmlDocument = New XmlDocument
        ratingsXML.WhitespaceHandling = System.Xml.WhitespaceHandling.None
        ' DTD processing is refused, so a file with a document type declaration fails to load.
        ratingsXML.DtdProcessing = DtdProcessing.Prohibit
        Dim itunesSearch As iTunesLib.IITTrackCollection
        Try
            ' Moves the reader onto its first node, the XML declaration written by the export.
            ' Load then starts from there and keeps that declaration.
            ratingsXML.Read()
        Catch ex As Exception
            AppendTextSafe(Constants.vbNewLine & "Error locating XML document", TxtOut)
            AppendTextSafe(Constants.vbNewLine & vbNewLine & "Error007: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
        End Try
        Try
            ratingsDoc.Load(ratingsXML)
        Catch ex As Exception
            AppendTextSafe(Constants.vbNewLine & "Error loading XML document", TxtOut)
            AppendTextSafe(Constants.vbNewLine & vbNewLine & "Error008: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
        End Try
        ' The document holds what it needs once loaded, so the file is closed before any entry
        ' is read and can throw.
        ratingsXML.Close()
        ratingsXML = Nothing
        Dim node As XmlNode
        Try
            ' The export writes a declaration before the root. The first child is therefore that
            ' declaration, and its next sibling is the Library element holding the Track entries.
            node = ratingsDoc.FirstChild
            node = node.NextSibling
        Catch ex As Exception
            AppendTextSafe(Constants.vbNewLine & "There was a problem reading the XML file, try exporting again.", TxtOut)
            AppendTextSafe(Constants.vbNewLine & vbNewLine & "Error009: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
        End Try
        If node.HasChildNodes Then
            ' Each child of the root is one Track, read by position as path, name and rating.
            For i As Integer = 0 To node.ChildNodes.Count - 1
                Dim ratingsPath As String = node.ChildNodes(i).ChildNodes(0).InnerXml
                ' Matching uses only the last folder name plus the file name.
                ' C:\Music\Artist\Album\01 Song.mp3 gives "\01 Song.mp3", the path is cut to
                ' C:\Music\Artist\Album, and the key becomes "\Album\01 Song.mp3". Ratings
                ' therefore still apply after the library moves to another root.
                Dim ratingFileName As String = ratingsPath.Substring(ratingsPath.LastIndexOf("\"))
                ratingsPath = ratingsPath.Substring(0, ratingsPath.LastIndexOf("\"))
                ratingsPath = ratingsPath.Substring(ratingsPath.LastIndexOf("\")) & ratingFileName
                Dim ratingsName As String = node.ChildNodes(i).ChildNodes(1).InnerXml
                ' The rating is applied exactly as stored, with no translation.
                Dim rating As Integer = Convert.ToInt32(node.ChildNodes(i).ChildNodes(2).InnerXml)
                ' InnerXml returns escaped text, so an ampersand in a name or path comes back as
                ' "&amp;". It has to be turned back before searching and comparing.
                ratingsName = ratingsName.Replace("&amp;", "&")
                ratingsPath = ratingsPath.Replace("&amp;", "&")
                Try
                    ' Searching by song name narrows the candidates. The path key below then picks
                    ' the right file among tracks that share a name.
                    itunesSearch = libraryPlaylist.Search(ratingsName, iTunesLib.ITPlaylistSearchField.ITPlaylistSearchFieldSongNames)
                    If Not itunesSearch Is Nothing Then
                        For Each itunesTrack As iTunesLib.IITTrack In itunesSearch
                            If itunesTrack.Kind = iTunesLib.ITTrackKind.ITTrackKindFile Then
                                Dim fileTrack As iTunesLib.IITFileOrCDTrack = CType(itunesTrack, iTunesLib.IITFileOrCDTrack)
                                ' The same last-folder-plus-file key is built from each
                                ' candidate's location, so both sides are compared in one form.
                                Dim trackPath As String = fileTrack.Location
                                Dim trackFileName As String = trackPath.Substring(trackPath.LastIndexOf("\"))
                                trackPath = trackPath.Substring(0, trackPath.LastIndexOf("\"))
                                trackPath = trackPath.Substring(trackPath.LastIndexOf("\")) & trackFileName
                                If trackPath = ratingsPath Then
                                    ' Every candidate with a matching key gets the rating, so
                                    ' duplicates of one file in the library all receive it.
                                    itunesTrack.Rating = rating
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ' A failure on one entry is reported, and the import moves on to the next
                    ' entry.
                    AppendTextSafe(Constants.vbNewLine & "Failure on file: " & ratingsPath, TxtOut)
                    AppendTextSafe(Constants.vbNewLine & "Error010: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                End Try
                AppendTextSafe(Constants.vbNewLine & "Importing: " & ratingsName, TxtOut)
            Next
        End If
    End Sub
    ''' <summary>
    ''' converts iTunes ratings into numbers readable by WMP
    ''' </summary>
    ''' <param name="WMPitem"></param>
    ''' <param name="itunesfile"></param>
    ''' <remarks></remarks>
    Private Sub moveiTunesRatings(ByVal WMPitem As WMPLib.IWMPMedia3, ByVal itunesfile As iTunesLib.IITFileOrCDTrack)
        ' iTunes ratings in steps of 20 map to the WMP values 1, 25, 50, 75 and 99, so an iTunes
        ' 80 becomes "75". Each value is written only if WMP holds something different. Any other
        ' value, such as 0 for unrated, is written unchanged.
        Dim RatingTranslate As Integer = itunesfile.Rating
        If RatingTranslate = 100 Then
            If Not WMPitem.getItemInfo("UserRating") = "99" Then
                WMPitem.setItemInfo("UserRating", "99")
            End If
        ElseIf RatingTranslate = 80 Then
            If Not WMPitem.getItemInfo("UserRating") = "75" Then
                WMPitem.setItemInfo("UserRating", "75")
            End If
        ElseIf RatingTranslate = 60 Then
            If Not WMPitem.getItemInfo("UserRating") = "50" Then
                WMPitem.setItemInfo("UserRating", "50")
            End If
        ElseIf RatingTranslate = 40 Then
            If Not WMPitem.getItemInfo("UserRating") = "25" Then
                WMPitem.setItemInfo("UserRating", "25")
            End If
        ElseIf RatingTranslate = 20 Then
            If Not WMPitem.getItemInfo("UserRating") = "1" Then
                WMPitem.setItemInfo("UserRating", "1")
            End If
        Else
            WMPitem.setItemInfo("UserRating", itunesfile.Rating)
        End If
    End Sub
    ''' <summary>
    ''' converts WMP ratings into numbers readable by iTunes
    ''' </summary>
    ''' <param name="WMPitem"></param>
    ''' <param name="itunesfile"></param>
    ''' <remarks></remarks>
    Private Sub moveWMPRatings(ByVal WMPitem As WMPLib.IWMPMedia3, ByVal itunesfile As iTunesLib.IITFileOrCDTrack)
        ' The inverse table: WMP "99", "75", "50", "25" and "1" become 100, 80, 60, 40 and 20,
        ' written only when iTunes differs. Each of the five levels therefore survives a round
        ' trip through both methods. Any other string is assigned as is and converted to a number;
        ' one that cannot be converted throws to the caller's per-track handler.
        Dim RatingTranslate As String = WMPitem.getItemInfo("UserRating")
        If RatingTranslate = "99" Then
            If Not itunesfile.Rating = 100 Then
                itunesfile.Rating = 100
            End If
        ElseIf RatingTranslate = "75" Then
            If Not itunesfile.Rating = 80 Then
                itunesfile.Rating = 80
            End If
        ElseIf RatingTranslate = "50" Then
            If Not itunesfile.Rating = 60 Then
                itunesfile.Rating = 60
            End If
        ElseIf RatingTranslate = "25" Then
            If Not itunesfile.Rating = 40 Then
                itunesfile.Rating = 40
            End If
        ElseIf RatingTranslate = "1" Then
            If Not itunesfile.Rating = 20 Then
                itunesfile.Rating = 20
            End If
        Else
            itunesfile.Rating = WMPitem.getItemInfo("UserRating")
        End If
    End Sub
    ''' <summary>
    ''' Copies album art from WMP to iTunes
    ''' </summary>
    ''' <param name="WMPitem"></param>
    ''' <param name="itunesfile"></param>
    ''' <remarks></remarks>
    Private Sub moveAlbumArt(ByVal WMPitem As WMPLib.IWMPMedia3, ByVal itunesfile As iTunesLib.IITFileOrCDTrack)
        Dim baseDir As String
        Dim iTunesArtwork As iTunesLib.IITArtworkCollection = itunesfile.Artwork
        Dim dirInfo As DirectoryInfo
        Dim fileInfo As FileInfo
        Dim fileList() As FileInfo
        Dim CurrentSubDirectory As String
        ' Art is looked for only when the iTunes track has none or the overwrite option is on.
        If iTunesArtwork.Count < 1 Or replaceExistingArtProp = True Then
            ' Cuts the file name from the WMP path. For D:\A\B\t.mp3 the last backslash is at 6
            ' and the length is 12, so 6 characters from index 6 are removed, leaving D:\A\B.
            Dim slash As Integer = WMPitem.getItemInfo("SourceURL").LastIndexOf("\")
            slash = WMPitem.getItemInfo("SourceURL").Length - slash
            baseDir = WMPitem.getItemInfo("SourceURL").Remove(WMPitem.getItemInfo("SourceURL").LastIndexOf("\"), slash)
            CurrentSubDirectory = baseDir
            ' folder.jpg in the track's own folder is tried first.
            baseDir = baseDir & "\folder.jpg"
            fileInfo = New FileInfo(baseDir)
            If Not fileInfo.Exists Then
                dirInfo = New DirectoryInfo(CurrentSubDirectory)
                ' Otherwise the first *_Large.jpg in that folder, not its subfolders, is used, in
                ' whatever order GetFiles returns them. If there is none, fileInfo still points at
                ' the missing folder.jpg and nothing is added.
                fileList = dirInfo.GetFiles("*_Large.jpg", SearchOption.TopDirectoryOnly)
                If fileList.Length > 0 Then
                    fileInfo = fileList(0)
                End If
            End If
            Try
                If fileInfo.Exists Then
                    ' Existing iTunes art is removed only when an image file was found to replace it.
                    For Each Artw As iTunesLib.IITArtwork In iTunesArtwork
                        Artw.Delete()
                    Next
                    itunesfile.AddArtworkFromFile(fileInfo.FullName)
                    AppendTextSafe(Constants.vbNewLine & "Added artwork to " & itunesfile.Name & Constants.vbNewLine, TxtOut)
                End If
            Catch ex As Exception
                ' Any failure while deleting or adding art is reported as missing artwork for this
                ' track.
                AppendTextSafe(Constants.vbNewLine & "No artwork available in directory for " & itunesfile.Name & Constants.vbNewLine, TxtOut)
            End Try
        Else
            AppendTextSafe(Constants.vbNewLine & itunesfile.Name & " already has artwork, not adding" & Constants.vbNewLine, TxtOut)
        End If
        fileInfo = Nothing
        dirInfo = Nothing
    End Sub
    ''' <summary>
    '''Moves album art from iTunes to WMP
    ''' </summary>
    ''' <param name="WMPitem"></param>
    ''' <param name="itunesfile"></param>
    ''' <param name="WMPLastAlbumFile"></param>
    ''' <remarks></remarks>
    Private Sub moveAlbumArtToWMP(ByVal WMPitem As WMPLib.IWMPMedia3, ByVal itunesfile As iTunesLib.IITFileOrCDTrack, ByRef WMPLastAlbumFile As String)
        ' Only the first iTunes artwork is saved, as folder.jpg in the WMP file's folder.
        Dim iTunesArtwork As iTunesLib.IITArtworkCollection = itunesfile.Artwork
        Dim baseDir As String
        Dim fileInfo As FileInfo
        If iTunesArtwork.Count >= 1 Then
            ' Same folder extraction as in moveAlbumArt.
            Dim slash As Integer = WMPitem.getItemInfo("SourceURL").LastIndexOf("\")
            slash = WMPitem.getItemInfo("SourceURL").Length - slash
            baseDir = WMPitem.getItemInfo("SourceURL").Remove(WMPitem.getItemInfo("SourceURL").LastIndexOf("\"), slash)
            baseDir = baseDir & "\folder.jpg"
            fileInfo = New FileInfo(baseDir)
            ' With overwrite off, an existing folder.jpg is kept. With it on, the file is deleted
            ' once for each album, before it is written again.
            If replaceExistingArtProp = True And fileInfo.Exists = True And Not WMPLastAlbumFile = baseDir Then
                Try
                    fileInfo.Delete()
                    ' Refresh updates Exists, so the save below sees the file as gone.
                    fileInfo.Refresh()
                Catch
                    AppendTextSafe(Constants.vbNewLine & "Failed to delete the album art file " & baseDir & Constants.vbNewLine, TxtOut)
                End Try
            End If
            ' Consecutive tracks from one folder are handled once: the first records the path, and
            ' later ones match it and skip. Two tracks in D:\A\B write D:\A\B\folder.jpg once, and
            ' a track from another folder then replaces the recorded path.
            If Not WMPLastAlbumFile = baseDir Then
                WMPLastAlbumFile = baseDir
                ' With overwrite off, an existing folder.jpg is left as it is.
                If fileInfo.Exists = False Then
                    Try
                        ' iTunes collections are 1-based, so index 1 is the first artwork.
                        iTunesArtwork(1).SaveArtworkToFile(baseDir)
                        AppendTextSafe(Constants.vbNewLine & "Added artwork to " & itunesfile.Name & Constants.vbNewLine, TxtOut)
                    Catch ex As Exception
                        If stopStatusProp = True Then
                            AppendTextSafe(Constants.vbNewLine & "Artwork failed to be added for " & itunesfile.Name & Constants.vbNewLine, TxtOut)
                            AppendTextSafe(Constants.vbNewLine & "Error012: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                        End If
                    End Try
                End If
            End If
        Else
            ' Tracks without iTunes art leave any folder.jpg untouched.
            AppendTextSafe(Constants.vbNewLine & itunesfile.Name & " has no artwork in iTunes" & Constants.vbNewLine, TxtOut)
        End If
        fileInfo = Nothing
    End Sub
    ''' <summary>
    ''' Adds a song to a WMP playlist
    ''' </summary>
    ''' <param name="WMPitem"></param>
    ''' <param name="WMPPL"></param>
    ''' <remarks></remarks>
    Private Sub syncPLtoWMP(ByVal WMPitem As WMPLib.IWMPMedia3, ByVal WMPPL As WMPLib.IWMPPlaylist)
        ' Appends in the order the tracks are walked. Setting PLfalse keeps later playlists in the
        ' run from prompting again.
        WMPPL.appendItem(WMPitem)
        PLWarningFlag = PlayListStatus.PLfalse
    End Sub
    ''' <summary>
    ''' Matches a file path with media in the wmp database
    ''' </summary>
    ''' <param name="iTunesPath"></param>
    ''' <param name="wmpMediaCol"></param>
    ''' <returns>matches the wmp item</returns>
    ''' <remarks></remarks>
    Private Function matchFile(ByVal iTunesPath As String, ByVal wmpMediaCol As WMPLib.IWMPMediaCollection) As WMPLib.IWMPMedia3
        ' Needs a SourceURL equal to the iTunes location string. If several items share it, the
        ' first is returned; no match gives Nothing, which the caller treats as an unmatched
        ' track.
        Dim wmpPlCol As WMPLib.IWMPPlaylist = wmpMediaCol.getByAttribute("SourceURL", iTunesPath)
        If wmpPlCol.count > 0 Then
            Return wmpPlCol.Item(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Displays the about form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AboutBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutBtn.Click
        ' Shown modally, so the main form waits until it closes.
        Dim about As New Form2
        about.ShowDialog()
    End Sub
    ''' <summary>
    ''' Clears the TxtOut box when it gets too full
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TxtOut_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtOut.TextChanged
        ' Past 25000 characters, all but the last 20000 move to OutputText for the log. At 25010
        ' characters, 5010 move and 20000 stay. Setting Text raises this event again, but at 20000
        ' characters it does nothing.
        If TxtOut.Text.Length > 25000 Then
            OutputText += TxtOut.Text.Substring(0, (TxtOut.Text.Length - 20000))
            TxtOut.Text = TxtOut.Text.Substring((TxtOut.Text.Length - 20000), 20000)
        End If
    End Sub
    ''' <summary>
    ''' Enumeration of the various sync modes the application supports
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum syncTo
        ''' <summary>
        ''' The numbers are fixed. writeLOG names the member with ToString, so renaming a member
        ''' changes the log text.
        ''' </summary>
        iTunesToWMP = 0
        WMPtoiTunes = 1
        AlbumArt = 2
        AlbumArtToWMP = 3
        iTunesRatings = 4
        WMPRatings = 5
        iTunesRatingXMLExport = 6
        iTunesRatingsXMLImport = 7
        synciTPLtoWMP = 8
        syncWMPPLtoiTunes = 9
    End Enum
    Public Enum PlayListStatus
        ''' <summary>
        ''' Prompt state for playlist syncs, held in PLWarningFlag and read by doLibrarySync and the
        ''' iTunes playlist thread.
        ''' </summary>
        PLTrue = 0
        PLfalse = 1
        PLstop = 2
    End Enum
    ''' <summary>
    ''' Main entrypoint and CLI processing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first element is the program path, so any second element switches to command-line
        ' mode. Element 1 is the action and the rest are options.
        Dim argarray() As String = System.Environment.GetCommandLineArgs
        Dim commandArg As String = ""
        Dim argNum As Integer
        Dim commandVal As String

        If argarray.Length > 1 Then
            CLIMode = True
            ' Options start at index 2, and each is passed along with the element after it as a
            ' possible value. For -SourceAddedDate X -IncludePlayCount, index 2 gets X, index 3
            ' (X) gets -IncludePlayCount and matches nothing, and index 4 gets an empty value.
            argNum = 2
            commandArg = ""
            commandVal = ""
            While argNum <= argarray.Length - 1
                commandArg = argarray(argNum)
                ' The last element has no element after it, so its value stays empty.
                If argarray.Length - 1 > argNum Then
                    commandVal = argarray(argNum + 1)
                End If
                CommandLineDecipher(commandArg, commandVal)
                commandArg = ""
                commandVal = ""

                argNum += 1
            End While

            ' Options are applied before the action runs, so date criteria and checkboxes are
            ' already set when the worker reads them.
            Select Case argarray(1)
                Case "-AlliTunesToWMP"
                    syncArtist.PerformClick()
                Case "-AllWMPToiTunes"
                    btnSyncAllToiTunes.PerformClick()
                Case "-AlbumArtToiTunes"
                    btnCoverSyncToiTunes.PerformClick()
                Case "-AlbumArtToWMP"
                    btnCoverSyncToWMP.PerformClick()
                Case "-iTunesRatingsToWMP"
                    iTunesRatingBTN.PerformClick()
                Case "-WMPRatingsToiTunes"
                    syncRatingFromWMP.PerformClick()
                Case "-iTunesRatingXMLExport"
                    ItExportBtn.PerformClick()
                Case "-iTunesRatingsXMLImport"
                    ItImportBtn.PerformClick()
                Case "-synciTunesPLToWMP"
                    iTPLSynctoWMP.PerformClick()
                Case "-syncWMPPLToiTunes"
                    WMPPLSynctoiT.PerformClick()
                ' An unknown action is reported, and since CLIMode is already set, enableButtons
                ' ends the process.
                Case Else
                    AppendTextSafe(vbNewLine & "Problem with primary action." & vbNewLine, TxtOut)
                    enableButtons()
            End Select
        End If
        If argarray.Length > 2 AndAlso argarray(2) = "-SmartPL" Then
            CLISmartPL = True
        End If
    End Sub
    ''' <summary>
    ''' Each option sets the control an interactive user would set, so doLibrarySync behaves the
    ''' same in both modes.
    ''' </summary>
    Public Sub CommandLineDecipher(ByVal argument As String, ByVal NextArg As String)
        Select Case argument
            Case "-SmartPL"
                CLISmartPL = True
            Case "-SourceAddedDate"
                AddedDateRad.Checked = True
                Try
                    ' The value string is converted to a date on assignment. One that does not
                    ' parse is reported, and enableButtons ends the process before any action
                    ' starts.
                    srcModDate.Value = NextArg
                Catch ex As Exception
                    AppendTextSafe(vbNewLine & "Problem with date criteria" & vbNewLine, TxtOut)
                    AppendTextSafe(Constants.vbNewLine & "Error013: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                    enableButtons()
                End Try
            Case "-SourceModifiedDate"
                srcModeDateRad.Checked = True
                Try
                    srcModDate.Value = NextArg
                Catch ex As Exception
                    AppendTextSafe(vbNewLine & "Problem with date criteria" & vbNewLine, TxtOut)
                    AppendTextSafe(Constants.vbNewLine & "Error014: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                    enableButtons()
                End Try
            Case "-DestinationAddedDate"
                DestAddedDatRad.Checked = True
                Try
                    DestModifiedDate.Value = NextArg
                Catch ex As Exception
                    AppendTextSafe(vbNewLine & "Problem with date criteria" & vbNewLine, TxtOut)
                    AppendTextSafe(Constants.vbNewLine & "Error015: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                    enableButtons()
                End Try
            Case "-DestinationModifiedDate"
                DestModifiedRad.Checked = True
                Try
                    DestModifiedDate.Value = NextArg
                Catch ex As Exception
                    AppendTextSafe(vbNewLine & "Problem with date criteria" & vbNewLine, TxtOut)
                    AppendTextSafe(Constants.vbNewLine & "Error016: " & ex.Message & " " & Constants.vbNewLine, TxtOut)
                    enableButtons()
                End Try
            Case "-IncludePlayCount"
                includePlayCount.Checked = True
            Case "-OverwriteAlbumArt"
                overwriteArt.Checked = True
        End Select
    End Sub

    Private Sub PayPalImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PayPalImage.Click
        ' Process.Start with a web address opens it in the default browser.
        Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_xclick&business=ixvitec%40gmail%2ecom&item_name=MusicBridge&no_shipping=0&no_note=1&tax=0&currency_code=USD&lc=US&bn=PP%2dDonationsBF&charset=UTF%2d8")
    End Sub

End Class

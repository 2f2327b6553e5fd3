' Keeps save favourites in a caller-supplied ListView, with each FavData stored in its item's Tag.
' Saving gathers the Tags, in item order, into a ListOfFavData and writes its XML file. Loading
' reads that file, first creating it with Desktop and Documents favourites when it is missing. It
' then rebuilds every item with an icon and a tooltip whose labels come from the QueryLng event.
' Every public member takes m_lckChanges, and the Internal methods rely on the caller holding it.
Imports System.IO
Imports System.Xml.Serialization


Public Class clsFavManager
#Region "Euqn"
#End Region

#Region "Private Event"
#End Region

#Region "Public Event"

    ''' <summary>
    ''' Raised to fetch a localized text: the handler receives an identifier and a default text and
    ''' sets aResult. With no handler attached the result stays empty.
    ''' </summary>
    Public Event QueryLng(ByVal strIdentifier As String, ByVal strDefaultString As String, ByRef aResult As String)


#End Region
#Region "Public Properties"
#End Region

#Region "Ctor"
    ''' <summary>
    ''' The ListView and ImageList are kept by reference and changed in place, so the caller sees
    ''' every change; any existing items are removed here.
    ''' </summary>
    Public Sub New(ByRef aListview As ListView, ByRef aImageList As ImageList)
        m_Favourites = aListview
        m_Favourites.Items.Clear()

        m_ImgList = aImageList
    End Sub

#End Region

#Region "Public Functions"
    Public Sub [Clear]()
        SyncLock m_lckChanges
            m_Favourites.Clear()
        End SyncLock
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            SyncLock m_lckChanges
                Return m_Favourites.Items.Count
            End SyncLock

        End Get
    End Property

    Public Sub SelectItem(ByVal iIndex As Integer)
        SyncLock m_lckChanges
            'Mins select first item; Maxs select lastItem
            If m_Favourites.Items.Count > 0 Then
                ' Integer.MinValue and Integer.MaxValue stand for the first and last item, so with
                ' three items MaxValue selects index 2. Other out-of-range indices are ignored.
                If iIndex = Integer.MinValue Then
                    iIndex = 0
                ElseIf iIndex = Integer.MaxValue Then
                    iIndex = m_Favourites.Items.Count - 1
                End If

                If iIndex >= 0 And iIndex <= m_Favourites.Items.Count - 1 Then
                    m_Favourites.Items(iIndex).Selected = True
                End If
            End If
        End SyncLock
    End Sub

    Public Sub AddItem(ByVal aFavData As FavData)
        SyncLock m_lckChanges
            ' The item gets no ImageKey or tooltip here, since InternalLoad sets those only when
            ' it rebuilds the list. Nothing is written to disk until SaveFav is called.
            Dim lstItem As ListViewItem = m_Favourites.Items.Add(aFavData.FavName)
            lstItem.Tag = aFavData
        End SyncLock
    End Sub

    Public Sub DeleteItem(ByVal iIndex As Integer)
        SyncLock m_lckChanges
            If iIndex >= 0 And iIndex <= m_Favourites.Items.Count - 1 Then
                m_Favourites.Items.RemoveAt(iIndex)
            End If
        End SyncLock
    End Sub

    'Increments persistentcounter for submitted identifier
    'Returns current value of persistent counter
    Public Function IncrementPersistentCounter(ByVal strFilename As String, ByVal strIdentifier As String) As Integer
        ' Returns 0 when no favourite has the identifier, yet the file is still saved and
        ' reloaded.
        Dim iReturnValue As Integer = 0

        SyncLock m_lckChanges
            Dim aFavData As FavData

            For iCount As Integer = 0 To m_Favourites.Items.Count - 1
                aFavData = CType(m_Favourites.Items(iCount).Tag, FavData)
                If aFavData.InternalIdentifier = strIdentifier Then
                    ' The value before incrementing is returned: a counter of 4 returns 4 and is
                    ' stored as 5.
                    iReturnValue = aFavData.PersistentCounter
                    aFavData.PersistentCounter += 1
                    m_Favourites.Items(iCount).Tag = aFavData
                    Exit For
                End If
            Next
        End SyncLock

        ' Called after the lock is released, so another thread can change the list between the
        ' increment and the save.
        SaveFav(strFilename, True)

        Return iReturnValue
    End Function

    Public Sub SaveFav(ByVal strFilename As String, ByVal bWithReload As Boolean)
        SyncLock m_lckChanges
            InternalSave(strFilename)
            If bWithReload Then
                ' Reloading replaces all items with freshly deserialized FavData, so FavData
                ' references taken from the old items no longer belong to the list.
                InternalLoad(strFilename)
            End If
        End SyncLock
    End Sub

    Private Sub InternalSave(ByVal strfilename As String)
        Dim aListOfFavData As New ListOfFavData

        Dim aFavData As FavData
        For Each item As ListViewItem In m_Favourites.Items
            aFavData = CType(item.Tag, FavData)
            aListOfFavData.FavDataList.Add(aFavData)
        Next

        aListOfFavData.Serialize(strfilename)
    End Sub

    Private Sub InternalLoad(ByVal strFilename As String)
        If File.Exists(strFilename) = False Then
            Dim strCurrentUser As String = My.User.Name
            If strCurrentUser.Contains("\") Then
                strCurrentUser = strCurrentUser.Substring(strCurrentUser.LastIndexOf("\") + 1)
            End If

            Dim aListOfFavData As New ListOfFavData
            Dim aFavData As New FavData
            aFavData.FavName = "Desktop" + vbCrLf + strCurrentUser
            aFavData.FavType = 0
            aFavData.CompressionQuality = 7
            aFavData.FavGroup = "Group1"
            aFavData.NamingScheme = ""
            aFavData.FavPath = My.Computer.FileSystem.SpecialDirectories.Desktop
            aFavData.InternalIdentifier = Guid.NewGuid.ToString
            aListOfFavData.FavDataList.Add(aFavData)

            aFavData = New FavData
            aFavData.FavName = "Documents" + vbCrLf + strCurrentUser
            aFavData.FavType = 1
            aFavData.CompressionQuality = 7
            aFavData.FavPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            aFavData.FavGroup = "Group2"
            aFavData.NamingScheme = ""

            aFavData.InternalIdentifier = Guid.NewGuid.ToString
            aListOfFavData.FavDataList.Add(aFavData)


            ' Written to disk first, so the normal loading path below reads the defaults like any
            ' saved file.
            aListOfFavData.Serialize(strFilename)
        End If

        If File.Exists(strFilename) Then
            Dim aListOfFavData As New ListOfFavData
            aListOfFavData.DeSerialize(strFilename)
            ' Existing items are removed only after the file has been read, so a read error leaves
            ' the old items in place.
            m_Favourites.Items.Clear()

            For Each aFavData As FavData In aListOfFavData.FavDataList
                Dim lstItem As ListViewItem = m_Favourites.Items.Add(aFavData.FavName)

                If aFavData.FavIconPath.Length = 0 Then
                    Select Case aFavData.FavGroup
                        Case "Group1" ' Blue
                            lstItem.ImageKey = "ET2_blue_48.png"
                        Case "Group2" ' green
                            lstItem.ImageKey = "ET2_green_48.png"
                        Case "Group3" ' yellow
                            lstItem.ImageKey = "ET2_yellow_48.png"
                        Case "Group4" ' red
                            lstItem.ImageKey = "ET2_red_48.png"
                        Case "Group5" ' white
                            lstItem.ImageKey = "ET2_white_48.png"
                        Case Else
                            lstItem.ImageKey = "group1.png"
                    End Select
                Else
                    ' The file path is the ImageList key, so each icon file is loaded once and
                    ' reused by later reloads. If the file is missing, no image is added and the
                    ' item shows none.
                    If m_ImgList.Images.ContainsKey(aFavData.FavIconPath) = False Then
                        If System.IO.File.Exists(aFavData.FavIconPath) Then
                            ' The check is case-sensitive, so a name ending in ".ICO" is loaded
                            ' through the Bitmap branch.
                            If aFavData.FavIconPath.EndsWith(".ico") Then
                                Using anIcon As System.Drawing.Icon = New System.Drawing.Icon(aFavData.FavIconPath), anIconBitmap As System.Drawing.Bitmap = anIcon.ToBitmap() 'Create an icon passing the path to the file as a parameter
                                    m_ImgList.Images.Add(aFavData.FavIconPath, ScaleImage(anIconBitmap, 48, 48)) ' Add the icon to the ImageList
                                End Using
                            Else
                                Using aBitmap As New System.Drawing.Bitmap(aFavData.FavIconPath)
                                    m_ImgList.Images.Add(aFavData.FavIconPath, ScaleImage(aBitmap, 48, 48))
                                End Using
                            End If
                        End If
                    End If
                    lstItem.ImageKey = aFavData.FavIconPath
                End If

                lstItem.Tag = aFavData
                Dim strName As String = ""
                Dim strPath As String = ""

                RaiseEvent QueryLng("favourite_tooltip_name", "Name:", strName)
                RaiseEvent QueryLng("favourite_tooltip_path", "Path:", strPath)

                ' Example: FavName "Desktop" + vbCrLf + "user" with the default labels gives
                ' "Name: Desktop user", a line break, then "Path: " and the folder.
                lstItem.ToolTipText = strName + " " + aFavData.FavName.Replace(vbCrLf, " ") + vbCrLf + strPath + " " + aFavData.FavPath
            Next
        End If
    End Sub

    Public Sub LoadFav(ByVal strFilename As String)
        SyncLock m_lckChanges
            InternalLoad(strFilename)
        End SyncLock
    End Sub

#End Region

#Region "Private Functions"
#End Region

#Region "Private Members"
    Private m_Favourites As ListView
    Private m_ImgList As ImageList

    ''' <summary>
    ''' Guards every change to the ListView items; the Internal methods do not lock on their own.
    ''' </summary>
    Private m_lckChanges As New Object
#End Region



End Class

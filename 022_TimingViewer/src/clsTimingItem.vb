' Builds timing items, each holding a start and end in DateTime ticks, from the entries the
' registry manager hands out, and ties them to groups from clsTimingGroups. LoadNewItems drains
' pending entries and matches start, end and description entries to items by item ID, loading or
' creating groups when needed. CheckForHeartbeats turns heartbeat timestamps into start and end
' entries for one open item per group. CleanOldItems trims finished items, and Simulation fills
' the list with fixed sample timings. Like clsTimingGroups, the item list enumerates itself with
' one shared cursor that Dispose rewinds.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Linq
Imports System.Runtime.InteropServices

''' <summary>
''' An ItemEnd of 0 means no end has been seen yet. Offset stays 0 or is set to 2 for every second
''' item of a group.
''' </summary>
Public Class clsTimingItem
    Public GroupID As Integer
    Public ItemID As String
    Public ItemStart As Long = 0
    Public ItemEnd As Long = 0
    Public Offset As Long = 0
    Public GroupExists As Boolean = False
    Public Description As String = ""

End Class


Public Class clsTimingItems
    Implements IEnumerator(Of clsTimingItem)
    Implements IEnumerable(Of clsTimingItem)

    ''' <summary>
    ''' Created once in the constructor and shared by LoadNewItems and CheckForHeartbeats.
    ''' </summary>
    Dim TimingRegistryManager As clsTimingRegistryManager

    ''' <summary>
    ''' Holds items in the order they were added; lookups by ItemID return the first match.
    ''' </summary>
    Dim TI_Collection As List(Of clsTimingItem)

    Public Sub New()
        TimingRegistryManager = New clsTimingRegistryManager
        TimingRegistryManager.InitRegistry_Autoscan()
        TI_Collection = New List(Of clsTimingItem)
    End Sub

    Public Sub Clear()
        TI_Collection.Clear()
    End Sub


    ''' <summary>
    ''' Each key reads group;item;kind, e.g. "910;42;s", where kind is s (start), e (end) or d
    ''' (description); the value holds the tick count or the description text. A key with fewer than
    ''' three parts makes ItemEntries(2) throw.
    ''' </summary>
    Public Sub LoadNewItems(ByRef TGroups As clsTimingGroups)
        While TimingRegistryManager.EntriesAvailable
            Dim KeyName As String = ""
            Dim KeyValue As String = ""
            Dim ItemEntries() As String

            ' Takes one entry per pass; the loop continues while EntriesAvailable reports more.
            TimingRegistryManager.GetFirstEntry(KeyName, KeyValue)

            ItemEntries = Split(KeyName, ";")

            If ItemEntries(2) = "s" Then
                Dim NewItemCreated As Boolean = False

                Dim FoundItem As clsTimingItem = GetItem(ItemEntries(1))

                If FoundItem Is Nothing Then
                    FoundItem = New clsTimingItem
                    ' The text parts are converted implicitly: the group part becomes an Integer
                    ' and KeyValue becomes Long ticks.
                    FoundItem.GroupID = ItemEntries(0)
                    FoundItem.ItemID = ItemEntries(1)
                    FoundItem.ItemStart = KeyValue
                    NewItemCreated = True
                Else
                    ' A repeated start for a known item overwrites its start time.
                    FoundItem.ItemStart = KeyValue
                End If

                'Check if entry exists
                For Each EsGroup As clsTimingGroup In TGroups
                    If EsGroup.GroupID = FoundItem.GroupID Then
                        FoundItem.GroupExists = True

                        ' The counter rises on every start entry of the group: odd numbers leave
                        ' Offset untouched, and even numbers (2, 4, ...) set it to 2.
                        If EsGroup.GetGroupItemNumber Mod 2 Then
                            'Nothing to do here -> All correct
                        Else
                            FoundItem.Offset = 2    'Add an offset every second item
                        End If
                        Exit For
                    End If
                Next EsGroup

                ' The group may have been created since the last load, so the list is reloaded and
                ' searched again before a new group is made.
                If FoundItem.GroupExists = False Then
                    'Item not inside the current group list -> Check for new groups and reload the group list
                    TGroups.LoadGroups()

                    For Each EsGroup As clsTimingGroup In TGroups
                        If EsGroup.GroupID = FoundItem.GroupID Then
                            FoundItem.GroupExists = True

                            If EsGroup.GetGroupItemNumber Mod 2 Then
                                'Nothing to do here -> All correct
                            Else
                                FoundItem.Offset = 2    'Add an offset every second item
                            End If
                        End If
                    Next EsGroup

                    'You are not in the list -> Add you
                    If FoundItem.GroupExists = False Then
                        ' The new group's label is its ID as text; for this pass the item keeps
                        ' GroupExists False and gets no offset.
                        TimingRegistryManager.CreateGroup(FoundItem.GroupID, CStr(FoundItem.GroupID))
                        TGroups.LoadGroups()
                    End If
                End If

                If NewItemCreated = True Then
                    'Only add the item when it is not already inside the list
                    TI_Collection.Add(FoundItem)
                End If

            ElseIf ItemEntries(2) = "e" Then
                Dim NewEndFound As Boolean = False

                Dim FoundItem As clsTimingItem = GetItem(ItemEntries(1))

                ' An end that arrives before its start still creates the item, with ItemStart left
                ' at 0.
                If FoundItem Is Nothing Then
                    FoundItem = New clsTimingItem
                    FoundItem.GroupID = ItemEntries(0)
                    FoundItem.ItemID = ItemEntries(1)
                    FoundItem.ItemEnd = KeyValue

                    TI_Collection.Add(FoundItem)
                Else
                    ' Only an end that is still 0 is filled, so a later end entry never overwrites
                    ' this item.
                    If FoundItem.ItemEnd = 0 Then
                        FoundItem.ItemEnd = KeyValue
                        NewEndFound = True
                    End If
                End If

                ' When the first item with this ID already has an end, or was just created, the
                ' scan gives the value to the first item with this ID whose end is still 0. If
                ' there is none, the value is dropped.
                If NewEndFound = False Then
                    'Not found -> Back-Remap all older items
                    For Each TI As clsTimingItem In TI_Collection
                        If TI.ItemID = ItemEntries(1) Then
                            If TI.ItemEnd = 0 Then
                                TI.ItemEnd = KeyValue
                                NewEndFound = True
                                Exit For
                            End If
                        End If
                    Next TI
                End If
            ElseIf ItemEntries(2) = "d" Then 'Prepare for description entries
                'Find the start item with the given ID and add the description to this item
                For Each TI As clsTimingItem In TI_Collection
                    ' Every item with this ID gets the description; if none exists yet, the entry
                    ' is dropped.
                    If TI.ItemID = ItemEntries(1) Then
                        TI.Description = KeyValue
                    End If
                Next TI
            Else
                ' Any other kind only beeps, and the entry is skipped.
                Beep()
            End If
        End While
    End Sub

    ''' <summary>
    ''' A tick is 100 ns, so 5,000,000 ticks is 0.5 s; a heartbeat that old or older counts as dead.
    ''' </summary>
    Private Heartbeat_Deadlevel_Ticks As Long = 5000000

    ''' <summary>
    ''' Each heartbeat name is a group ID; a group that is not listed yet is created and loaded
    ''' first. A fresh heartbeat opens a start entry for its group; a dead one closes it with an
    ''' end entry and is deleted.
    ''' </summary>
    Public Sub CheckForHeartbeats(ByRef TGroups As clsTimingGroups)
        Dim TickCount As Long
        Dim HBString As String = ""
        Dim AliveHBs As Integer
        Dim HeartBeatsChecked As Integer

        TickCount = 0

        ' One snapshot serves all heartbeats. At 20,000,000 the cut-off is 15,000,000: a heartbeat
        ' at 16,000,000 is alive and one at 15,000,000 is dead.
        Dim NowTicks As Long = Now.Ticks

        AliveHBs = TimingRegistryManager.HeartBeatsCount

        ' The count is read once. The loop exits after any deletion, so at most one heartbeat is
        ' deleted per call and the rest wait for later calls.
        For HeartBeatsChecked = 0 To AliveHBs - 1
            TimingRegistryManager.GetHeartBeat(HeartBeatsChecked, HBString, TickCount)
            ' CInt throws on a heartbeat name that is not numeric.
            Dim GroupWork As clsTimingGroup = TGroups.GetGroup(CInt(HBString))
            If GroupWork Is Nothing Then
                TimingRegistryManager.CreateGroup(CInt(HBString), HBString)
                TGroups.LoadGroups()
                GroupWork = TGroups.GetGroup(CInt(HBString))
            End If
            ' An ID that was never set is Nothing, which VB compares equal to "", so a freshly
            ' loaded group counts as having no open item.
            If GroupWork.Heartbeat_ItemID = "" Then
                'Heartbeat not open -> Check if we should
                If TickCount > NowTicks - Heartbeat_Deadlevel_Ticks Then
                    'Create a new item
                    GroupWork.Heartbeat_ItemID = TimingRegistryManager.CreateStartEntry(GroupWork.GroupID)
                Else    'HB to old -> clean HB
                    ' A stale heartbeat with no open item is deleted without writing any entry.
                    TimingRegistryManager.DeleteHeartBeat(HBString)
                    Exit For
                End If
            Else
                'Heartbeat open -> Check if it is still alive
                If TickCount <= NowTicks - Heartbeat_Deadlevel_Ticks Then
                    'Create and End-Entry, Delete the HB
                    TimingRegistryManager.CreateEndEntry(GroupWork.GroupID, GroupWork.Heartbeat_ItemID)
                    ' Clearing the ID lets a later fresh heartbeat open a new item for this group;
                    ' an open heartbeat that is still alive is left alone.
                    GroupWork.Heartbeat_ItemID = ""
                    TimingRegistryManager.DeleteHeartBeat(HBString)
                    Exit For
                End If
            End If

        Next HeartBeatsChecked

    End Sub

    ''' <summary>
    ''' Linear search that returns the first item with the ID, or Nothing.
    ''' </summary>
    Public Function GetItem(ByVal GivenItemID As String) As clsTimingItem
        For Each TI As clsTimingItem In TI_Collection
            If TI.ItemID = GivenItemID Then
                Return TI
            End If
        Next TI

        Return Nothing
    End Function

    ''' <summary>
    ''' Removes at most one item per call: the first one whose end lies more than one minute
    ''' (600,000,000 ticks) before Now. Exit For is needed because going on with a List enumeration
    ''' after Remove throws. Items without an end are never removed.
    ''' </summary>
    Public Sub CleanOldItems()
        For Each TI As clsTimingItem In TI_Collection
            If Not (TI.ItemEnd = 0) Then
                Dim dur As New TimeSpan(Now.Ticks - TI.ItemEnd)
                If dur.TotalMinutes > 1 Then
                    TI_Collection.Remove(TI)
                    Exit For
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Group 900 spans 0–3100 ms, and groups 910 (0–1000), 920 (1000–1450), 930 (1450–2800) and 940
    ''' (2800–3100) follow each other end to end inside it.
    ''' </summary>
    Public Sub Simulation()
        'Debug-Simulation
        Dim StartTicks As Long = DateTime.Now.Ticks

        AddSimulationItem(900, StartTicks, 0, 3100)
        AddSimulationItem(910, StartTicks, 0, 150)
        AddSimulationItem(910, StartTicks, 150, 800)
        AddSimulationItem(910, StartTicks, 950, 50)

        AddSimulationItem(920, StartTicks, 1000, 100)
        AddSimulationItem(920, StartTicks, 1100, 200)
        AddSimulationItem(920, StartTicks, 1300, 150)

        AddSimulationItem(930, StartTicks, 1450, 600)
        AddSimulationItem(930, StartTicks, 2050, 400)
        AddSimulationItem(930, StartTicks, 2450, 350)

        AddSimulationItem(940, StartTicks, 2800, 300)

    End Sub

    ''' <summary>
    ''' One millisecond is 10,000 ticks, so offset 950 and duration 50 give a start at StartTicks +
    ''' 9,500,000 and an end at StartTicks + 10,000,000.
    ''' </summary>
    Private Sub AddSimulationItem(ByVal Group As Integer, ByVal StartTicks As Long, ByVal StartOffsetInMSec As Long, ByVal DurationInMSec As Long)
        Dim NewItem As clsTimingItem = New clsTimingItem
        NewItem.GroupID = Group
        ' Every simulated item gets ItemID "111", so GetItem finds only the first of them.
        NewItem.ItemID = 111
        NewItem.ItemStart = StartTicks + StartOffsetInMSec * 10000
        NewItem.ItemEnd = NewItem.ItemStart + DurationInMSec * 10000

        TI_Collection.Add(NewItem)
    End Sub

    ''' <summary>
    ''' Hands back the list itself; the cursor rewinds when For Each calls Dispose, so only one loop
    ''' over an instance may run at a time.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator(Of clsTimingItem) Implements IEnumerable(Of clsTimingItem).GetEnumerator
        Return Me
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

    Private m_current As clsTimingItem = Nothing
    Private m_currentIndex As Integer = -1

    Public ReadOnly Property Current As clsTimingItem Implements IEnumerator(Of clsTimingItem).Current
        Get
            Return m_current
        End Get
    End Property

    Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
        Get
            Return m_current
        End Get
    End Property

    ''' <summary>
    ''' Past the last item Current becomes Nothing, and False ends the loop.
    ''' </summary>
    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        m_currentIndex = m_currentIndex + 1
        If m_currentIndex < TI_Collection.Count Then
            m_current = TI_Collection(m_currentIndex)
        Else
            m_current = Nothing
        End If

        If m_current Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        If TI_Collection.Count = 0 Then
            m_current = Nothing
            m_currentIndex = -1
        Else
            m_current = Nothing
            m_currentIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Disposing only rewinds the cursor, so the instance stays usable afterwards.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        m_current = Nothing
        m_currentIndex = -1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class

' Keeps the timing groups read from the registry manager in ascending numeric ID order, and gives
' each group a pen and brush chosen by its hundreds digit. LoadGroups can run again at any time
' because it only inserts IDs not yet listed, so existing group objects keep their item counters
' and heartbeat state. Lookups by ID return a group, its draw position or a fallback. The
' collection enumerates itself through one shared cursor that Dispose rewinds, so each For Each
' over an instance must finish before another one starts.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.InteropServices

Public Class clsTimingGroup
    Public GroupName As String
    Public GroupID As Integer
    Public DrawPosition As Integer
    Public GroupSubItem As Boolean
    Public Expanded As Boolean = True
    Public Heartbeat_ItemID As String   'ID of the start-entry that is used with heartbeats this group
    ''' <summary>
    ''' Starts at 0, so the first call to GetGroupItemNumber returns 1; it survives reloads because
    ''' LoadGroups never replaces a listed group.
    ''' </summary>
    Private GroupItemCounter As Integer = 0

    Public Pen As Pen
    Public Brush As Brush

    ''' <summary>
    ''' Pre-increments, so calls return 1, 2, 3 and so on; LoadNewItems uses the parity to give
    ''' every second item an offset.
    ''' </summary>
    Public Function GetGroupItemNumber() As Integer
        GroupItemCounter += 1
        Return GroupItemCounter
    End Function


End Class


Public Class clsTimingGroups
    Implements IEnumerator(Of clsTimingGroup)
    Implements IEnumerable(Of clsTimingGroup)

    ''' <summary>
    ''' Kept sorted by ascending GroupID by the insert in LoadGroups; every lookup scans it from the
    ''' start.
    ''' </summary>
    Private GroupCollection As List(Of clsTimingGroup)

    Public Sub New()
        GroupCollection = New List(Of clsTimingGroup)
    End Sub

    Public Function LoadGroups() As Integer
        Dim GroupArray() As String
        Dim GroupString As String
        Dim TimingRegistryManager As clsTimingRegistryManager = New clsTimingRegistryManager
        Dim NewGroup As clsTimingGroup

        GroupArray = TimingRegistryManager.ReadGroups

        ' Sorting is by text, so "1000" comes before "950"; the numeric position search below
        ' still keeps the list in numeric order.
        Array.Sort(GroupArray)
        For Each GroupString In GroupArray
            NewGroup = New clsTimingGroup
            ' CInt throws on a group name that is not numeric, which ends the load.
            NewGroup.GroupID = CInt(GroupString)
            NewGroup.GroupName = TimingRegistryManager.ReadGroupLabel(GroupString)

            Dim CollectionCounter As Integer = 0    'Index - position where to place the new group
            ' With [100, 910] listed and 250 arriving, the counter passes 100, stops at 910 and
            ' ends at 1, so 250 is inserted between them.
            For Each EsGroup As clsTimingGroup In GroupCollection
                If EsGroup.GroupID = NewGroup.GroupID Then GoTo NextGroup    'Group is already in the list -> skip it

                If EsGroup.GroupID > NewGroup.GroupID Then Exit For    'This must be the position - the found group ID is higher, insert the new group here

                CollectionCounter += 1  'Move on - this group is below our new one
            Next

            ' 910 Mod 100 = 10 marks a sub-item, while 900 Mod 100 = 0 leaves the default False.
            If NewGroup.GroupID Mod 100 > 0 Then NewGroup.GroupSubItem = True

            'Determine the pen to use for this group
            Select Case NewGroup.GroupID \ 100
                ' The whole hundreds give the parent group: 910 and 950 give 9, 250 gives 2.
                Case 1
                    NewGroup.Pen = Pens.Black
                    NewGroup.Brush = Brushes.Black
                Case 2
                    NewGroup.Pen = Pens.Blue
                    NewGroup.Brush = Brushes.Blue
                Case 3
                    NewGroup.Pen = Pens.Green
                    NewGroup.Brush = Brushes.Green
                Case 4
                    NewGroup.Pen = Pens.Orange
                    NewGroup.Brush = Brushes.Orange
                Case 5
                    NewGroup.Pen = Pens.DarkBlue
                    NewGroup.Brush = Brushes.DarkBlue
                Case 6
                    NewGroup.Pen = Pens.DarkGreen
                    NewGroup.Brush = Brushes.DarkGreen
                Case 7
                    NewGroup.Pen = Pens.DarkOrange
                    NewGroup.Brush = Brushes.DarkOrange
                Case 8
                    NewGroup.Pen = Pens.Purple
                    NewGroup.Brush = Brushes.Purple
                Case 9
                    NewGroup.Pen = Pens.DarkCyan
                    NewGroup.Brush = Brushes.DarkCyan
                ' IDs below 100 or from 1000 up fall through to red, e.g. 50 \ 100 = 0 and 1000 \
                ' 100 = 10.
                Case Else
                    NewGroup.Pen = Pens.Red
                    NewGroup.Brush = Brushes.Red
            End Select

            ' Reached only for IDs not yet listed, because duplicates jump to NextGroup and keep
            ' their existing object.
            GroupCollection.Insert(CollectionCounter, NewGroup)
NextGroup:
        Next GroupString

        ' The count includes groups loaded earlier, not only the ones added now.
        Return GroupCollection.Count
    End Function

    Public Function GetDrawingHeight(ByVal GivenGroupID As Integer) As Integer
        For Each Group As clsTimingGroup In GroupCollection
            If Group.GroupID = GivenGroupID Then Return Group.DrawPosition
        Next Group
        ' Fallback height when no group has the ID.
        Return 2
    End Function

    Public Function GetGroup(ByVal GivenGroupID As Integer) As clsTimingGroup
        For Each Group As clsTimingGroup In GroupCollection
            If Group.GroupID = GivenGroupID Then Return Group
        Next
        ' CheckForHeartbeats handles this Nothing by creating the group and reloading.
        Return Nothing
    End Function

    ''' <summary>
    ''' Hands back the collection itself without rewinding. VB's For Each calls Dispose when the
    ''' loop ends or exits early, and that puts the cursor back before the next loop.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator(Of clsTimingGroup) Implements IEnumerable(Of clsTimingGroup).GetEnumerator
        Return Me
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

    Private m_current As clsTimingGroup = Nothing
    Private m_currentIndex As Integer = -1

    Public ReadOnly Property Current As clsTimingGroup Implements IEnumerator(Of clsTimingGroup).Current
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
    ''' Advances the shared index; past the last group Current becomes Nothing and False ends the
    ''' loop.
    ''' </summary>
    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        m_currentIndex = m_currentIndex + 1
        If m_currentIndex < GroupCollection.Count Then
            m_current = GroupCollection(m_currentIndex)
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
        If GroupCollection.Count = 0 Then
            m_current = Nothing
            m_currentIndex = -1
        Else
            m_current = Nothing
            m_currentIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Only rewinds the cursor, which is what lets the same instance be enumerated again.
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

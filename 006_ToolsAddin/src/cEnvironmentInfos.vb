' Keeps a three-level registry of commands: environments keyed by lowercase ID, each holding
' numbered groups, each group mapping a position key to a packed command ID. Environments must be
' created through AddEnvironment, which also creates the Groups list that CommandCount and
' AddGroupByKey depend on. A command is packed as ToolIndex * 100 + CommandIndex, and
' CommandByIndex unpacks it again.
Option Strict Off 

Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports SolidEdgeFramework_VALRETIA
Imports INIFileInterop
Imports Microsoft.Win32.Registry

Friend Class cEnvironmentInfos
    ''' <summary>
    ''' Keys are lowercased environment IDs.
    ''' </summary>
    Public SeEnvInfos As SortedList(Of String, cEnvironmentInfo)


    Sub New()
        SeEnvInfos = New SortedList(Of String, cEnvironmentInfo)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return SeEnvInfos.Count
        End Get
    End Property

    ''' <summary>
    ''' Adding an ID that already exists, in any letter case, does nothing.
    ''' </summary>
    Public Sub AddEnvironment(EnvironmentID As String)
        Dim sEnvId As String = EnvironmentID.ToLower
        Dim SeEnvInfo As cEnvironmentInfo

        If SeEnvInfos.ContainsKey(sEnvId) Then Exit Sub

        SeEnvInfos.Add(sEnvId, New cEnvironmentInfo)
        SeEnvInfo = SeEnvInfos(sEnvId)
        ' The cEnvironmentInfo constructor leaves Groups unset, so an instance created any other
        ' way needs this before use.
        SeEnvInfo.Groups = New SortedList(Of Integer, cGroupInfo)

    End Sub

End Class

Friend Class cEnvironmentInfo
    Friend Groups As SortedList(Of Integer, cGroupInfo)
    Friend GroupNames() As String
    Friend Buttons() As CommandBarButton
    Friend CommandIds() As Integer
    Friend CommandIcons() As String
    Friend CommandStyles() As Integer

    Sub New()
    End Sub


    ''' <summary>
    ''' Sums the command entries of every group; requires Groups to be set.
    ''' </summary>
    Public ReadOnly Property CommandCount As Integer
        Get
            Dim CtAll As Integer = 0
            Dim GroupInfo As cGroupInfo

            For Each GroupInfo In Groups.Values
                CtAll += GroupInfo.CmdList.Count
            Next
            Return CtAll
        End Get
    End Property

    ''' <summary>
    ''' Returns the key of an existing group with the same name if there is one. Otherwise it takes
    ''' the first free key from GroupKey upward: with keys 2 and 3 taken, GroupKey 2 gives 4.
    ''' </summary>
    Public Function AddGroupByKey(GroupKey As Integer, Groupname As String) As Integer
        Dim gidx As Integer = GroupKey
        Dim i As Integer

        AddGroupByKey = 0

        For i = 0 To Groups.Count - 1
            If Groups.Values(i).GroupName = Groupname Then
                AddGroupByKey = Groups.Keys(i)
                Exit Function
            End If
        Next

        While Groups.ContainsKey(gidx)
            gidx += 1
            ' Probing stops at 101; if that key is also taken, the Add below throws.
            If gidx > 100 Then Exit While
        End While

        Groups.Add(gidx, New cGroupInfo)
        Groups(gidx).GroupName = Groupname
        Groups(gidx).CmdList = New SortedList(Of Integer, Integer)
        Return gidx
    End Function

End Class

Friend Class cGroupInfo

    Friend GroupName As String
    Friend CmdList As SortedList(Of Integer, Integer)

    Sub New()
    End Sub

    ''' <summary>
    ''' Returns the existing position key when the packed command is already in the group; otherwise
    ''' it adds the command at the lowest free key, starting from 0.
    ''' </summary>
    Friend Function AddCommandByKey(CommandInGroupKey As Integer, ToolIndex As Integer, CommandIndex As Integer) As Integer
        Dim gidx As Integer
        Dim fidx As Integer = CombineCommandID(ToolIndex, CommandIndex)
        Dim i As Integer

        AddCommandByKey = 0

        For i = 0 To CmdList.Count - 1
            If CmdList.Values(i) = fidx Then
                AddCommandByKey = CmdList.Keys(i)
                Exit Function
            End If
        Next

        gidx = 0
        While CmdList.ContainsKey(gidx)
            gidx += 1
            If gidx > 100 Then Exit While
        End While

        CmdList.Add(gidx, fidx)
        Return gidx

    End Function

    ''' <summary>
    ''' Tool 3 with command 7 gives 307, while a negative ToolIndex stores -CommandIndex.
    ''' CommandIndex must stay below 100 for CommandByIndex to split the value back.
    ''' </summary>
    Private Function CombineCommandID(ToolIndex As Integer, CommandIndex As Integer) As Integer
        If ToolIndex < 0 Then
            Return -CommandIndex
        Else
            Return ToolIndex * 100 + CommandIndex
        End If
    End Function

    ''' <summary>
    ''' Index is a position in key order, not a key. Past the end of the list, both outputs are 0.
    ''' </summary>
    Public Sub CommandByIndex(Index As Integer, ByRef ToolIndex As Integer, ByRef ToolCommandIndex As Short)

        If Index >= CmdList.Count Then
            ToolIndex = 0
            ToolCommandIndex = 0
        Else
            If CmdList.Values(Index) < 0 Then
                ' A negative packed value is returned as ToolIndex unchanged: -5 gives ToolIndex
                ' -5 and command 0.
                ToolIndex = CmdList.Values(Index)
                ToolCommandIndex = 0
            Else
                ' Integer division and Mod reverse the packing: 307 gives 3 and 7.
                ToolIndex = CmdList.Values(Index) \ 100
                ToolCommandIndex = CmdList.Values(Index) Mod 100
            End If
        End If

    End Sub

End Class

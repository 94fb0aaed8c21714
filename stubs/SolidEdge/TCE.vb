' Stand-in for the CAD host's PDM interface (Teamcenter, SolidEdgeFramework.SolidEdgeTCE) over a local
' "server" folder: <ServerPath>/<ItemID>/<RevID>/<files>, each file with an optional "<file>.ixf"
' sidecar. Check-out/download copies a file (and its sidecar) into the cache folder.
Namespace SolidEdgeFramework_VALRETIA

    Public Class SolidEdgeTCE
        ''' <summary>Teamcenter mode of the host's UI.</summary>
        Public Property TeamCenterMode As Boolean = True
        Public Property ServerPath As String = ""
        ''' <summary>The local PDM cache; "" when no user is logged in.</summary>
        Public Property CachePath As String = ""
        ''' <summary>Names of the files checked out to this user.</summary>
        Public ReadOnly CheckedOut As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Private Shared Function FileOnly(ByVal FilePath As String) As String
            Return IO.Path.GetFileName(FilePath.Replace("\"c, "/"c))
        End Function

        Private Function RevisionFolder(ByVal ItemID As String, ByVal RevID As String) As String
            Return IO.Path.Combine(ServerPath, ItemID, RevID)
        End Function

        Public Sub GetTeamCenterMode(ByRef IsTeamCenterMode As Boolean)
            IsTeamCenterMode = TeamCenterMode
        End Sub

        Public Sub GetPDMCachePath(ByRef Path As String)
            Path = CachePath
        End Sub

        ''' <summary>Item and revision of the server revision that holds a file of that name ("" if none).</summary>
        Public Sub GetDocumentUID(ByVal FileName As String, ByRef ItemID As String, ByRef RevID As String)
            ItemID = "" : RevID = ""
            For Each Found In IO.Directory.GetFiles(ServerPath, FileOnly(FileName), IO.SearchOption.AllDirectories)
                Dim RevDir = IO.Directory.GetParent(Found)
                RevID = RevDir.Name
                ItemID = RevDir.Parent.Name
                Exit For
            Next
        End Sub

        ''' <summary>The names of a revision's files (sidecars not counted); none for an unknown revision.</summary>
        Public Sub GetListOfFilesFromTeamcenterServer(ByVal ItemID As String, ByVal RevID As String, ByRef Files As Object, ByRef Count As Long)
            Dim Names As New List(Of String)
            If RevID <> "" AndAlso IO.Directory.Exists(RevisionFolder(ItemID, RevID)) Then
                For Each F In IO.Directory.GetFiles(RevisionFolder(ItemID, RevID))
                    If Not F.EndsWith(".ixf", StringComparison.OrdinalIgnoreCase) Then Names.Add(IO.Path.GetFileName(F))
                Next
            End If
            Names.Sort()
            Files = Names.ToArray()
            Count = Names.Count
        End Sub

        ''' <summary>The dataset of a file on the server: its name without extension ("" if not on the server).</summary>
        Public Sub GetDatasetNameFromCookie(ByVal FileName As String, ByRef DatasetName As String)
            DatasetName = ""
            If IO.Directory.GetFiles(ServerPath, FileOnly(FileName), IO.SearchOption.AllDirectories).Length > 0 Then
                DatasetName = IO.Path.GetFileNameWithoutExtension(FileOnly(FileName))
            End If
        End Sub

        ''' <summary>0 not checked out, 1 checked out to this user.</summary>
        Public Function IsTeamCenterFileCheckedOut(ByVal FileName As String) As Integer
            Return If(CheckedOut.Contains(FileOnly(FileName)), 1, 0)
        End Function

        ''' <summary>Copies the revision's file (and sidecar) into the cache; CheckOut also checks it out.</summary>
        Public Sub CheckOutDocumentsFromTeamCenterServer(ByVal ItemID As String, ByVal RevID As String, ByVal CheckOut As Boolean, ByVal FileName As String, ByVal Level As DocumentDownloadLevel)
            Download(ItemID, RevID, FileName)
            If CheckOut Then CheckedOut.Add(FileName)
        End Sub

        Public Sub DownladDocumentsFromServerWithOptions(ByVal ItemID As String, ByVal RevID As String, ByVal FileName As String, ByVal Options As Integer, ByVal RevisionRule As String,
                                                         ByVal IncludeAll As Boolean, ByVal CheckOut As Boolean, ByVal Level As Integer, ByRef Errors As Object)
            Download(ItemID, RevID, FileName)
            If CheckOut Then CheckedOut.Add(FileName)
        End Sub

        Private Sub Download(ByVal ItemID As String, ByVal RevID As String, ByVal FileName As String)
            If CachePath = "" Then Throw New InvalidOperationException("Not logged in")
            Dim Source = IO.Path.Combine(RevisionFolder(ItemID, RevID), FileName)
            IO.File.Copy(Source, IO.Path.Combine(CachePath, FileName), True)
            If IO.File.Exists(Source & ".ixf") Then IO.File.Copy(Source & ".ixf", IO.Path.Combine(CachePath, FileName & ".ixf"), True)
        End Sub
    End Class

End Namespace

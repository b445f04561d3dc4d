' Part of the stand-in web app (see VELMETIARemoteService.vb): the files it keeps its data and its
' state in. Data files (tokens, users, flags, the session, the applications) are under App_Data;
' what the services store (machines, registrations, frameworks, logs) is under App_Data/state.
Imports System.Web.Hosting

Namespace StandIn
    Friend Class PatchFile
        Public Id As Integer
        Public RelativePath As String
        Public FullPath As String
    End Class

    Friend Module Store
        Friend ReadOnly Lock As New Object

        Friend ReadOnly Property DataFolder As String
            Get
                Return HostingEnvironment.MapPath("~/App_Data")
            End Get
        End Property

        Friend Function StateFolder(ByVal kind As String) As String
            Dim folder As String = Path.Combine(DataFolder, "state", kind)
            Directory.CreateDirectory(folder)
            Return folder
        End Function

        ''' <summary>
        ''' The ID whose stored hardware profile EqualsSystem the one sent, or Nothing.
        ''' </summary>
        Friend Function FindProfile(ByVal kind As String, ByVal hardware As String) As String
            Dim sent As SystemData = SystemData.fromXmlString(hardware)
            If sent Is Nothing Then Return Nothing
            For Each file As String In Directory.GetFiles(StateFolder(kind), "*.xml")
                Dim known As SystemData = SystemData.fromXmlString(IO.File.ReadAllText(file))
                If known IsNot Nothing AndAlso known.EqualsSystem(sent) Then Return Path.GetFileNameWithoutExtension(file)
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The stored hardware profile of an ID, or Nothing.
        ''' </summary>
        Friend Function LoadProfile(ByVal kind As String, ByVal id As String) As SystemData
            Dim file As String = Path.Combine(StateFolder(kind), Path.GetFileName(If(id, "")) & ".xml")
            Return If(IO.File.Exists(file), SystemData.fromXmlString(IO.File.ReadAllText(file)), Nothing)
        End Function

        ''' <summary>
        ''' Stores a hardware profile under the given ID, or under the next free one, and answers
        ''' the ID.
        ''' </summary>
        Friend Function SaveProfile(ByVal kind As String, ByVal hardware As String, Optional ByVal id As String = Nothing) As String
            If id Is Nothing Then
                id = (Directory.GetFiles(StateFolder(kind), "*.xml").Select(Function(f) CInt(Path.GetFileNameWithoutExtension(f))).DefaultIfEmpty(1000).Max() + 1).ToString()
            End If
            IO.File.WriteAllText(Path.Combine(StateFolder(kind), Path.GetFileName(id) & ".xml"), hardware)
            Return id
        End Function

        Friend Sub Append(ByVal file As String, ByVal text As String)
            IO.File.AppendAllText(Path.Combine(StateFolder(""), file), String.Format("[{0:u}] {1}{2}", Date.Now, text, Environment.NewLine))
        End Sub

        ''' <summary>
        ''' The comma-separated rows of a data file under App_Data; "#" starts a comment line.
        ''' </summary>
        Friend Function Rows(ByVal file As String) As List(Of String())
            Return IO.File.ReadAllLines(Path.Combine(DataFolder, file)).
                Where(Function(line) line.Trim() <> "" AndAlso Not line.StartsWith("#")).
                Select(Function(line) line.Split(","c).Select(Function(field) field.Trim()).ToArray()).ToList()
        End Function

        ''' <summary>
        ''' Every file of the applications under App_Data/applications, numbered in a fixed order.
        ''' </summary>
        Friend Function PatchFiles(ByVal application As String) As List(Of PatchFile)
            Dim root As String = Path.Combine(DataFolder, "applications")
            Dim files As New List(Of PatchFile)
            Dim all() As String = Directory.GetFiles(root, "*", SearchOption.AllDirectories)
            Array.Sort(all, StringComparer.Ordinal)
            For i As Integer = 0 To all.Length - 1
                Dim relative() As String = all(i).Substring(root.Length + 1).Split(Path.DirectorySeparatorChar)
                If application Is Nothing OrElse relative(0) = application Then
                    files.Add(New PatchFile With {.Id = i + 1, .RelativePath = String.Join("\", relative.Skip(1)), .FullPath = all(i)})
                End If
            Next
            Return files
        End Function
    End Module
End Namespace

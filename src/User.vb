Namespace Passwordstate

    Public Class User

        ' Records in Session("HostFolder") whether the ID is a host folder ("True") or a host ("False")
        Public Shared Sub QueryDefaultHostsTabRecordType(ByVal HostID As String)
            Dim Context As HttpContext = HttpContext.Current
            Dim Hosts As New XmlDocument()
            Hosts.Load(Context.Server.MapPath("~/App_Data/Hosts.xml"))
            Context.Session("HostFolder") = "False"
            For Each HostFolder As XmlElement In Hosts.DocumentElement.GetElementsByTagName("HostFolder")
                If HostFolder.GetAttribute("ID") = HostID Then Context.Session("HostFolder") = "True"
            Next
        End Sub

    End Class

End Namespace

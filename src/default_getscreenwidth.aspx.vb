Partial Class hosts_default_getscreenwidth
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All session setup runs only on the first GET, so postbacks keep whatever HostID and
        ' HostFolder were chosen here.
        If Not (Page.IsPostBack) Then

            Passwordstate.Common.QuerySessionStatus(Me.Page.Request.Url.AbsolutePath)

            Me.litHead.Text = Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()

            If (Request.QueryString("FromNavTree") = "True") Then
                If Request.QueryString("SortSeed") <> "" Then
                    ' SortSeed carries the host ID in encrypted form; it is decrypted with the
                    ' fixed key before being stored as HostID.
                    Session("HostID") = Passwordstate.Crypto.XORDecryption("9119", Request.QueryString("SortSeed"))
                    Passwordstate.User.QueryDefaultHostsTabRecordType(Session("HostID"))
                Else
                    ' Coming from the tree without a SortSeed falls back to HostID "0".
                    Session("HostID") = "0"
                End If
            ElseIf Request.QueryString("NavFrom") = "AddNewFolder" Then
                Session("HostFolder") = "True"
            Else
                ' Without navigation parameters, the last selected tree node becomes the current
                ' host.
                Session("HostID") = Session("LastHostsNavTreeNode")
                Passwordstate.User.QueryDefaultHostsTabRecordType(Session("HostID"))
            End If

            ' These permalink checks run after the navigation branch, so they override the HostID
            ' set above.
            If Request.QueryString("ViewHostFolder") = "true" Then
                Session("HostID") = Session("PermalinkHostID")
                Session("HostFolder") = "True"
            End If

            ' If both flags are "true", this block runs last, so HostFolder ends up "False".
            If Request.QueryString("ViewHost") = "true" Then
                Session("HostID") = Session("PermalinkHostID")
                Session("HostFolder") = "False"
            End If

        End If

    End Sub

End Class

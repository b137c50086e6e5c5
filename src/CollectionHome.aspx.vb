Imports System.Text
Imports System.Web
Imports System.Web.UI

Public Class Collection_CollectionHome
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents menuContainer As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    Protected ReadOnly Property Profile() As Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Only the first request builds the menu; postbacks leave the container as it is, and any
    ''' failure in LoadMenu is replaced by a short message.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Dim gf As New GenFunction
            gf.CheckSession()
            If Not LoadMenu() Then
                menuContainer.InnerHtml = "<div style='margin-top:10px;padding-left:10px;font-size:12px;'>The menu could not be loaded. Please try again later.</div>"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when an exception is caught and logged. An empty result still returns
    ''' True after showing its own message.
    ''' </summary>
    Private Function LoadMenu() As Boolean
        Dim MenuBizLogic As New Datamate.Mediware.CAS.Domain.MenuBLL
        Dim dt As New DataTable
        Try
            ' The session supplies the user identity, and the three fixed arguments are passed
            ' through to the business layer unchanged.
            dt = MenuBizLogic.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "CL", "E,R", "MM")
            Dim gp As Integer
            Dim dr() As DataRow = dt.Select()
            Dim li As String = ""
            Dim gpTitle As String = ""

            Dim sb As New Text.StringBuilder

            ' Each row becomes one menu item. A group wrapper opens whenever MenuGroupId changes,
            ' so rows of one group must be adjacent or that group is emitted more than once.
            For i As Integer = 0 To dr.Length - 1
                If gp <> dr(i)("MenuGroupId") Then
                    ' Since gp starts at 0, no closing tags are written before the first group.
                    ' The same test after the loop closes the last group.
                    If gp > 0 Then
                        sb.AppendLine("</article>")
                        sb.AppendLine("</div>")
                    End If
                    sb.AppendLine("<div class='divMenuGroup'>")
                    ' The radio inputs share one name, so only one accordion group can be open at
                    ' a time. Each label's for attribute points at its group's input.
                    sb.AppendLine("<input id='ac-" & dr(i)("MenuGroupId") & "' name='accordion' type='radio' />")
                    sb.AppendLine("<label class='GroupTitle' for='ac-" & dr(i)("MenuGroupId") & "'>" & dr(i)("MenuGroup") & "</label>")
                    sb.AppendLine("<article class='ac-medium'>")
                End If

                li = dr(i)("MenuUrl")

                If li.IndexOf("?") > -1 Then
                    ' Placeholders are replaced only for URLs that already have a query string and
                    ' contain "exturl" after position 0.
                    If li.ToLower.IndexOf("exturl") > 0 Then
                        li = li.Replace("@admitdate", Request("AdmitDate"))
                        li = li.Replace("@pt_no", Request("pt_no"))
                        li = li.Replace("@docode", Request("DoCode"))
                        li = li.Replace("@ipno", Request("IpNo"))
                        li = li.Replace("@usercode", Session("UserCode"))
                        li = li.Replace("@username", Session("UserName"))
                    End If
                    li = li & "&Pt_No=" & Request("pt_no")
                Else
                    ' With no "?", the patient number starts the query. For example, "Notes.aspx"
                    ' becomes "Notes.aspx?Pt_No=5&IpNo=7&DoCode=2&AdmitDate=…".
                    li = li & "?Pt_No=" & Request("pt_no")
                End If

                li = li & "&IpNo=" & Request("IpNo")
                li = li & "&DoCode=" & Request("DoCode")
                li = li & "&AdmitDate=" & Request("AdmitDate")

                ' The built URL is HTML-encoded into data-url. The ExtUrl class repeats the exturl
                ' test on the final URL.
                sb.AppendLine("<div id='" & dr(i)("MenuId") & "' data-url='" & HttpUtility.HtmlEncode(li) & "' class='SMenu " & IIf(li.ToLower.IndexOf("exturl") > 0, "ExtUrl", "") & "'>" & dr(i)("MenuName") & "</div>")

                gp = dr(i)("MenuGroupId")
            Next

            If gp > 0 Then
                sb.AppendLine("</article>")
                sb.AppendLine("</div>")
            End If

            ' With no rows the loop never runs and the StringBuilder is empty, so a notice is
            ' shown instead.
            If dt.Rows.Count() > 0 Then
                menuContainer.InnerHtml = sb.ToString
            Else
                menuContainer.InnerHtml = "<div style='margin-top:10px;padding-left:10px;font-size:12px;'>There is no menu available for you. You have no rights !<div>"
            End If

            Return True

        Catch ex As Exception
            Dim _genFunc As GenFunction = New GenFunction()
            _genFunc.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)


        If addScriptTag = True Then
            ' Wrapping the script in document ready delays it until the DOM has loaded.
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ' The key combines a timestamp with Rnd, so blocks registered within the same second still
        ' get different keys.
        ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub

End Class

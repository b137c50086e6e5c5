Imports System.Web

Namespace Datamate.Mediware.CAS.Domain
    Public Class MenuBLL

        ' Menus of the module and menu type that the user holds one of the rights (comma list) for, ordered by group.
        Public Function GetUserMenuData(ByVal HoCode As String, ByVal UserCode As String, ByVal UserName As String, ByVal ModuleCode As String, ByVal Rights As String, ByVal MenuType As String) As DataTable
            Dim ds As New DataSet
            ' The whole file is read again on every call; it must hold UserRight and Menu tables,
            ' and a missing file throws out of this method.
            ds.ReadXml(HttpContext.Current.Server.MapPath("~/App_Data/Menu.xml"))
            ' Rights are split on commas without trimming, so a list like "A, B" holds " B", which
            ' matches no stored right.
            Dim menuIds As New List(Of String), rightList As String() = Rights.Split(","c)
            For Each r As DataRow In ds.Tables("UserRight").Rows
                If r("HoCode") = HoCode AndAlso r("UserCode") = UserCode AndAlso Array.IndexOf(rightList, r("Right")) > -1 Then menuIds.Add(r("MenuId"))
            Next
            Dim dt As New DataTable
            dt.Columns.Add("MenuGroupId", GetType(Integer))
            dt.Columns.Add("MenuGroup")
            dt.Columns.Add("MenuId", GetType(Integer))
            dt.Columns.Add("MenuName")
            dt.Columns.Add("MenuUrl")
            For Each m As DataRow In ds.Tables("Menu").Rows
                ' A menu is kept only for this module and menu type with a MenuId the user holds a
                ' right for; with no match the table comes back empty.
                If m("ModuleCode") = ModuleCode AndAlso m("MenuType") = MenuType AndAlso menuIds.Contains(m("MenuId")) Then
                    dt.Rows.Add(m("MenuGroupId"), m("MenuGroup"), m("MenuId"), m("MenuName"), m("MenuUrl"))
                End If
            Next
            ' The sort columns are Integer, so groups 2 and 10 come out as 2 then 10, not in text
            ' order.
            dt.DefaultView.Sort = "MenuGroupId, MenuId"
            Return dt.DefaultView.ToTable()
        End Function

    End Class
End Namespace

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class collection_collectionhome_aspx
        Inherits Global.Collection_CollectionHome

        Private Shared initialized As Boolean
        Private Shared stringResource As Object
        Private Shared wrappedFileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Collection/CollectionHome.aspx"
            If Not initialized Then
                stringResource = Me.ReadStringResource()
                Dim dependencies(7) As String
                dependencies(0) = "~/Collection/CollectionHome.aspx"
                dependencies(1) = "~/Collection/CollectionHome.master"
                dependencies(2) = "~/Collection/CollectionHome.master.vb"
                dependencies(3) = "~/UIComponents/Alerts.ascx"
                dependencies(4) = "~/UIComponents/Alerts.ascx.vb"
                dependencies(5) = "~/UIComponents/ToolBar.ascx"
                dependencies(6) = "~/UIComponents/ToolBar.ascx.vb"
                dependencies(7) = "~/Collection/CollectionHome.aspx.vb"
                wrappedFileDependencies = Me.GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub BuildControlContent1(ByVal ctrl As Control)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 6775, True))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildControlMenuContainer() As HtmlGenericControl
            Dim container As New HtmlGenericControl("section")
            menuContainer = container
            container.TemplateControl = Me
            CType(container, IAttributeAccessor).SetAttribute("class", "ac-container")
            container.ID = "menuContainer"
            CType(container, IAttributeAccessor).SetAttribute("style", "margin-top: 0px;")
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbCrLf & vbTab))
            Return container
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub BuildControlContent2(ByVal ctrl As Control)
            Dim container As HtmlGenericControl
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    <div class=""container"" style=""width: 100%;margin-top:10px;"">" & vbCrLf & "        <div class=""side_menu_box"" style=""width: 20%; margin: 0; float: left; display: none;"">" & vbCrLf & "            "))
            container = BuildControlMenuContainer()
            parser.AddParsedSubObject(container)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6775, 499, True))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub BuildControlTree(ByVal ctrl As collection_collectionhome_aspx)
            ctrl.Title = ""
            ctrl.MasterPageFile = "~/Collection/CollectionHome.master"
            InitializeCulture()
            AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent1)))
            AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent2)))
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(stringResource, 0)
            BuildControlTree(Me)
            Me.AddWrappedFileDependencies(wrappedFileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1071064968
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

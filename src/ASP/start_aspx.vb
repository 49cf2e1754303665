' Builds the control tree for the start page on top of the start class and renders a fixed
' document: a doctype and opening html tag, a head holding a title, a body start, form1 holding an
' empty div, and the closing tags. FrameworkInitialize calls __BuildControlTree, which calls each
' small builder in document order and adds its result to the page. Every builder also passes its
' control to an optional trace helper that is looked up by reflection once per type; when the
' helper can't be loaded, those calls do nothing. The first constructor call records the page's
' file dependencies in shared fields, and FrameworkInitialize attaches them to every instance.
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    <CompilerGlobalScope>
    Public Class start_aspx
        Inherits Global.start

        ''' <summary>
        ''' Shared by all instances, so only the first constructed page builds the dependency list.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Resolved once when the type initializes; it stays Nothing if the helper type or method
        ''' is absent, which turns every trace call into a no-op.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <DebuggerNonUserCode>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/start.aspx"
            If Not __initialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/start.aspx"
                dependencies(1) = "~/start.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds and is set again on every construction, not
            ' only the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based wiring of Page_ event methods, so handlers must be
        ''' attached explicitly, as start_Init is with Handles.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode>
        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            ' Every builder passes the same five-item shape: the control, Nothing, two integers
            ' and a flag that is True only for the literal controls.
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 91, 68, True})
            Return literal
        End Function

        Private Shared Function __PageInspector_LoadHelper(helperName As String) As MethodInfo
            ' The two False arguments make a missing assembly or type return Nothing instead of
            ' throwing, and keep the name lookup case-sensitive.
            Dim helperType As Type = Type.GetType("Microsoft.WebTools.BrowserLink.Runtime.WebForms.TraceHelpers, Microsoft.WebTools.BrowserLink.Tracing, Version=16.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                ' GetMethod returns Nothing when no public method has this name, which also leaves
                ' tracing off.
                Return helperType.GetMethod(helperName)
            End If
            Return Nothing
        End Function

        Private Sub __PageInspector_SetTraceData(parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                ' A Nothing target means the helper is invoked as a static method.
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control4() As HtmlTitle
            Dim title As New HtmlTitle()
            Me.__PageInspector_SetTraceData(New Object() {title, Nothing, 186, 15, False})
            Return title
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control3() As HtmlHead
            Dim head As New HtmlHead("head")
            ' The title is built before the head is traced and becomes the head's only child.
            Dim title As HtmlTitle = __BuildControl__control4()
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(title)
            Me.__PageInspector_SetTraceData(New Object() {head, Nothing, 159, 51, False})
            Return head
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 210, 14, True})
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        <div>" & vbCrLf & "        </div>" & vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 256, 37, True})
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlform1() As HtmlForm
            Dim form As New HtmlForm()
            ' Stored in form1 before any children are added, so code in the start class can reach
            ' the form.
            Me.form1 = form
            form.ID = "form1"
            Dim literal As LiteralControl = __BuildControl__control6()
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {form, Nothing, 224, 76, False})
            Return form
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 300, 20, True})
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Sub __BuildControlTree(__ctrl As start_aspx)
            ' Culture is set before any control is created.
            InitializeCulture()
            Dim docStart As LiteralControl = __BuildControl__control2()
            Dim head As HtmlHead
            Dim bodyStart As LiteralControl
            Dim form As HtmlForm
            Dim docEnd As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            ' The order of these AddParsedSubObject calls fixes the render order, so reordering
            ' them would produce malformed HTML.
            parser.AddParsedSubObject(docStart)
            head = __BuildControl__control3()
            parser.AddParsedSubObject(head)
            bodyStart = __BuildControl__control5()
            parser.AddParsedSubObject(bodyStart)
            form = __BuildControlform1()
            parser.AddParsedSubObject(form)
            docEnd = __BuildControl__control7()
            parser.AddParsedSubObject(docEnd)
        End Sub

        <DebuggerNonUserCode>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Runs after base initialization; it relies on __fileDependencies having been filled
            ' by the constructor.
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1616687229
        End Function

        <DebuggerNonUserCode>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

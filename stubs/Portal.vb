' Stand-in for the DotNetNuke portal that hosts the module: the members of its API that the module
' calls, and the page that loads the module's controls. There is no sign-in: every visitor edits.
' Module settings are kept in the site's process only, and are gone when the site stops.
Namespace Common
    Public Module Globals
        ''' <summary>The page of the module the current request shows.</summary>
        Public Function NavigateURL() As String
            Return HttpContext.Current.Request.Path & "?mid=" & HttpContext.Current.Request.QueryString("mid")
        End Function
    End Module
End Namespace

Namespace Services.Exceptions
    Public Module Exceptions
        ''' <summary>Shows the error in place of the module.</summary>
        Public Sub ProcessModuleLoadException(ByVal ctrl As Control, ByVal exc As Exception)
            ctrl.Controls.Clear()
            ctrl.Controls.Add(New LiteralControl("<div class=""error"">" & HttpUtility.HtmlEncode(exc.Message) & "</div>"))
        End Sub
    End Module
End Namespace

Namespace Services.Localization
    Public Class Localization
        ''' <summary>The value of key in the file resourceFile & ".resx", or Nothing.</summary>
        Public Shared Function GetString(ByVal key As String, ByVal resourceFile As String) As String
            Dim doc As New XmlDocument
            doc.Load(HttpContext.Current.Server.MapPath(resourceFile & ".resx"))
            For Each data As XmlElement In doc.SelectNodes("/root/data")
                If data.GetAttribute("name") = key Then Return data("value").InnerText
            Next
            Return Nothing
        End Function
    End Class
End Namespace

Namespace Security
    Public Enum SecurityAccessLevel
        Edit
    End Enum
End Namespace

Namespace Entities.Modules
    Public Interface IActionable
        ReadOnly Property ModuleActions As Actions.ModuleActionCollection
    End Interface

    Public Class ModuleController
        Private Shared ReadOnly store As New Dictionary(Of Integer, Hashtable)

        ''' <summary>Module moduleId's saved settings (a Hashtable may be read while one thread writes it).</summary>
        Friend Shared Function GetSettings(ByVal moduleId As Integer) As Hashtable
            SyncLock store
                If Not store.ContainsKey(moduleId) Then store(moduleId) = New Hashtable
                Return store(moduleId)
            End SyncLock
        End Function

        Public Sub UpdateModuleSetting(ByVal moduleId As Integer, ByVal name As String, ByVal value As String)
            SyncLock store
                GetSettings(moduleId)(name) = value
            End SyncLock
        End Sub
    End Class

    Public Class PortalModuleBase
        Inherits UserControl

        Private lastActionID As Integer

        Public Property ModuleId As Integer

        Public ReadOnly Property Settings As Hashtable
            Get
                Return ModuleController.GetSettings(ModuleId)
            End Get
        End Property

        ''' <summary>The control's own App_LocalResources/(control file name), without ".resx".</summary>
        Public ReadOnly Property LocalResourceFile As String
            Get
                Return TemplateSourceDirectory & "/App_LocalResources/" & IO.Path.GetFileName(AppRelativeVirtualPath)
            End Get
        End Property

        ''' <summary>The module's page showing its Edit control.</summary>
        Public Function EditUrl() As String
            Return Common.NavigateURL() & "&ctl=Edit"
        End Function

        Public Function GetNextActionID() As Integer
            lastActionID += 1
            Return lastActionID
        End Function
    End Class
End Namespace

Namespace Entities.Modules.Actions
    Public Class ModuleAction
        Public Title, Url As String
        Public Visible As Boolean
    End Class

    Public Class ModuleActionCollection
        Inherits List(Of ModuleAction)

        Public Overloads Function Add(ByVal ID As Integer, ByVal Title As String, ByVal CmdName As String, ByVal CmdArg As String, ByVal Icon As String, ByVal Url As String, ByVal UseActionEvent As Boolean, ByVal Secure As Security.SecurityAccessLevel, ByVal Visible As Boolean, ByVal NewWindow As Boolean) As ModuleAction
            Dim action As New ModuleAction With {.Title = Title, .Url = Url, .Visible = Visible}
            Add(action)
            Return action
        End Function
    End Class
End Namespace

Namespace Framework
    ''' <summary>
    ''' The portal page: Default.aspx?mid=N shows module N's view control, and ?mid=N&amp;ctl=KEY the
    ''' control that the module's manifest registers under KEY, with the control's visible actions
    ''' as links above it.
    ''' </summary>
    Public Class DefaultPage
        Inherits Page

        Protected ContentPane As PlaceHolder

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            Dim manifest As New XmlDocument
            manifest.Load(IO.Directory.GetFiles(Server.MapPath("~/DesktopModules"), "*.dnn", IO.SearchOption.AllDirectories)(0))
            Dim folder As String = "~/DesktopModules/" & manifest.SelectSingleNode("//folder/foldername").InnerText & "/"
            For Each control As XmlElement In manifest.SelectNodes("//module/controls/control")
                If "" & control("key")?.InnerText = "" & Request.QueryString("ctl") Then
                    Dim mc As Entities.Modules.PortalModuleBase = LoadControl(folder & control("src").InnerText)
                    mc.ID = "ctr" & Request.QueryString("mid")
                    mc.ModuleId = CInt(Request.QueryString("mid"))
                    If TypeOf mc Is Entities.Modules.IActionable Then
                        For Each action In CType(mc, Entities.Modules.IActionable).ModuleActions
                            If action.Visible Then ContentPane.Controls.Add(New HyperLink With {.Text = action.Title, .NavigateUrl = action.Url})
                        Next
                    End If
                    ContentPane.Controls.Add(mc)
                    Return
                End If
            Next
            Throw New HttpException(404, "No control " & Request.QueryString("ctl"))
        End Sub
    End Class
End Namespace

Option Strict On
Option Explicit On 

Imports DotNetNuke
Imports DotNetNuke.Security
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization
Imports System.Text
Imports DotNetNuke.Entities.Modules
Imports DotNetNuke.Entities.Modules.Actions

Partial Public MustInherit Class marquee
	Inherits Entities.Modules.PortalModuleBase
	Implements Entities.Modules.IActionable

	''' <summary>
	''' Every setting written inside an attribute is HTML-encoded so a quote or angle bracket in
	''' it cannot end the attribute early.
	''' </summary>
	Private Function GetAttributeSetting(ByVal key As String) As String
		Return Server.HtmlEncode(CType(Settings(key), System.String))
	End Function

	Private Sub ShowMarquee()

		' A module with no title renders nothing, and the label stays empty.
		If CType(Settings("Title"), System.String) <> "" Then

			Dim marqueeHtml As New StringBuilder
			' Each Append that begins with a quote closes the previous attribute value. With
			' Direct "left", Behavior "scroll" and Speed "80", this gives Direction="left"
			' Behavior="scroll" scrolldelay="80". New attributes must follow the same pattern.
			marqueeHtml.Append("<marquee = """)
			marqueeHtml.Append(""" Direction=""")
			marqueeHtml.Append(GetAttributeSetting("Direct"))
			marqueeHtml.Append(""" Behavior=""")
			marqueeHtml.Append(GetAttributeSetting("Behavior"))
			marqueeHtml.Append(""" scrolldelay=""")
			marqueeHtml.Append(GetAttributeSetting("Speed"))

			' Height and width are written only when set; otherwise the browser's default size
			' applies.
			If CType(Settings("height"), System.String) <> "" Then
				marqueeHtml.Append(""" height=""")
				marqueeHtml.Append(GetAttributeSetting("height"))
			End If
			If CType(Settings("width"), System.String) <> "" Then
				marqueeHtml.Append(""" width=""")
				marqueeHtml.Append(GetAttributeSetting("width"))
			End If
			' With Arial, 12px, red, Italic and Bold, this gives " font-family:Arial;
			' font-size:12px; Color:red; font-style:Italic; font-weight:Bold". An unticked box
			' leaves an empty value.
			marqueeHtml.Append(""" Style=""")
			marqueeHtml.Append(" font-family:")
			marqueeHtml.Append(GetAttributeSetting("FontName"))
			marqueeHtml.Append("; font-size:")
			marqueeHtml.Append(GetAttributeSetting("FontSize"))
			marqueeHtml.Append("; Color:")
			marqueeHtml.Append(GetAttributeSetting("FontColor"))
			marqueeHtml.Append("; font-style:")
			marqueeHtml.Append(GetAttributeSetting("Italic"))
			marqueeHtml.Append("; font-weight:")
			marqueeHtml.Append(GetAttributeSetting("Bold"))

			marqueeHtml.Append(""" bgColor=""")
			marqueeHtml.Append(GetAttributeSetting("BackColor"))
			marqueeHtml.Append(""" scrolldelay=""")
			marqueeHtml.Append(GetAttributeSetting("Speed"))
			marqueeHtml.Append(""">")
			' This is not encoded here because the edit screen stores the title already
			' encoded.
			marqueeHtml.Append(CType(Settings("Title"), System.String))
			marqueeHtml.Append("</marquee>")
			Me.lblMarquee.Text = marqueeHtml.ToString()

		End If

	End Sub

#Region " Web Form Designer Generated Code "

	'''<summary>
	'''InitializeComponent 
	'''<br>--------------------------------------------------------------</br></summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		'
		' CODEGEN:  This method call is required by the Web Form Designer
		' Do not modify it using the code editor.
		'
	End Sub

	'''<summary>
	'''Page_Init 
	'''<br>---------------------------------------------------------------------------------------------</br>
	'''This call is required by the ASP.NET Web Form Designer.</summary>
	'''<param name="sender">The Page.</param><param name="e">An EventArgs object that contains the event 
	'''data</param>
	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

#End Region

#Region " Event Handlers "

	'''<summary>
	'''Page_Load 
	'''<br>----------------------------------------------------------------------</br>
	'''Shows the marquee.</summary>
	'''<param name="sender">Page</param><param name="e">Event Arguments</param>
	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		' The marquee is rebuilt on every load, so saved changes appear right after the edit
		' screen redirects back.
		ShowMarquee()

	End Sub

#End Region

#Region " Optional Interfaces "
	Public ReadOnly Property ModuleActions() As Entities.Modules.Actions.ModuleActionCollection Implements Entities.Modules.IActionable.ModuleActions
		Get
			Dim Actions As New Entities.Modules.Actions.ModuleActionCollection
			' SecurityAccessLevel.Edit limits this menu entry to users allowed to edit the
			' module.
			Actions.Add(GetNextActionID, Localization.GetString("AddContent.Action", LocalResourceFile), "AddContent.Action", "", "", EditUrl, False, DotNetNuke.Security.SecurityAccessLevel.Edit, True, False)
			Return Actions
		End Get
	End Property
#End Region
End Class

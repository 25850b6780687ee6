Option Strict On
Option Explicit On 

Imports DotNetNuke
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Entities
Imports System.Web.UI.WebControls

Partial Public MustInherit Class Editmarquee
    Inherits Entities.Modules.PortalModuleBase
    
    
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
        Call InitializeComponent()
    End Sub
    
#End Region
    
#Region " Event Handlers "
    
    '''<summary>
    '''Page_Load 
    '''<br>----------------------------------------------------------------------</br>
    '''Loads the module settings into the edit fields.</summary>
    '''<param name="sender">Page</param><param name="e">Event Arguments</param>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Try
            ' Settings are loaded only on the first request, so a postback (e.g. a failed
            ' validation) keeps what the editor typed instead of reverting it.
            If Not Page.IsPostBack Then
                Label1.Text = "<br><p align='center' style='font-family: Tahoma; font-size: 11px;font-weight: bold' >Fenlatec Marquee Light Module  ver 01.00.00 <br>Powerd By <a target='_blank' href='http://www.Fenlatec.example'>Fenlatec</a></p>"
                'Load the Settings from the Settings Collection.
                If ModuleId > 0 Then
                    ' The title is stored HTML-encoded by cmdUpdate_Click, so it is decoded
                    ' here to show it as it was typed.
                    txtTitle.Text = Server.HtmlDecode(CType(Settings("Title"), System.String))

                    ' A missing setting comes back as Nothing, which VB compares equal to "",
                    ' so new modules fall through to the first list item.
                    If CType(Settings("Direct"), System.String) <> "" Then
                        ' Lookup is by item text, but cmdUpdate_Click saves the item value, so
                        ' each item's Text and Value must stay identical. If no item matches,
                        ' FindByText returns Nothing and the exception goes to the Catch
                        ' below.
                        cboDirect.Items.FindByText(CType(Settings("Direct"), System.String)).Selected = True
                    Else
                        cboDirect.SelectedIndex = 0
                    End If
                    If CType(Settings("Behavior"), System.String) <> "" Then
                        cboBehavior.Items.FindByText(CType(Settings("Behavior"), System.String)).Selected = True
                    Else
                        cboBehavior.SelectedIndex = 0
                    End If

                    If CType(Settings("Speed"), System.String) <> "" Then
                        txtSpeed.Text = CType(Settings("Speed"), System.String)
                    Else
                        ' The default of 80 is what the view writes as scrolldelay.
                        txtSpeed.Text = "80"
                    End If
                    ' Height and width have no default; when empty, the view leaves those
                    ' attributes out of the marquee tag.
                    txtHeight.Text = CType(Settings("height"), System.String)

                    txtWidth.Text = CType(Settings("width"), System.String)

                    If CType(Settings("FontName"), System.String) <> "" Then
                        txtFont.Text = CType(Settings("FontName"), System.String)
                    Else
                        txtFont.Text = "Arial"
                    End If

                    txtbgColor1.Text = CType(Settings("BackColor"), System.String)
                    txtFontColor.Text = CType(Settings("FontColor"), System.String)

                    ' Italic and Bold are stored as the literal CSS words or as "", and only
                    ' an exact match ticks the box.
                    If CType(Settings("Italic"), System.String) = "Italic" Then
                        ChkItalic.Checked = True
                    End If

                    If CType(Settings("Bold"), System.String) = "Bold" Then
                        ChkBold.Checked = True
                    End If

                    txtFontSize.Text = CType(Settings("FontSize"), System.String)

                End If
            End If
        Catch exc As Exception    'Module failed to load
            ' Any load error, including an unmatched list entry, is reported through the
            ' portal's module-load handler instead of failing the whole page.
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
    
    '''<summary>
    '''cmdCancel_Click 
    '''<br>----------------------------------------------------------------------------</br>
    '''Cancels the modification.</summary>
    '''<param name="sender">Command Button</param><param name="e">Command Button Arguments</param>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Passing True ends the request at the redirect.
            Response.Redirect(NavigateURL(), True)
        Catch exc As Exception    'Module failed to load
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
    
    '''<summary>
    '''cmdUpdate_Click 
    '''<br>----------------------------------------------------------------------------</br>
    '''Updates the modification.</summary>
    '''<param name="sender">Command Button</param><param name="e">Command Button Arguments</param>
    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        Try
            ' IsValid reflects the height and width validators. When it is False nothing is
            ' saved and the form is shown again.
            If Page.IsValid Then
                Dim objModules As New Entities.Modules.ModuleController
                ' This is encoded once here because the view writes the title into the page
                ' without encoding it again.
                objModules.UpdateModuleSetting(ModuleId, "Title", Server.HtmlEncode(txtTitle.Text))
                ' Value is saved here, while Page_Load restores by Text.
                objModules.UpdateModuleSetting(ModuleId, "Direct", cboDirect.SelectedItem.Value)
                objModules.UpdateModuleSetting(ModuleId, "Behavior", cboBehavior.SelectedItem.Value)
                objModules.UpdateModuleSetting(ModuleId, "Speed", txtSpeed.Text)
                objModules.UpdateModuleSetting(ModuleId, "height", txtHeight.Text)
                objModules.UpdateModuleSetting(ModuleId, "width", txtWidth.Text)
                objModules.UpdateModuleSetting(ModuleId, "FontName", txtFont.Text)
                objModules.UpdateModuleSetting(ModuleId, "FontColor", txtFontColor.Text)
                objModules.UpdateModuleSetting(ModuleId, "BackColor", txtbgColor1.Text)
                objModules.UpdateModuleSetting(ModuleId, "FontSize", txtFontSize.Text)

                ' An unticked box stores "" rather than removing the key, so the view always
                ' has a value to write.
                If ChkItalic.Checked = True Then
                    objModules.UpdateModuleSetting(ModuleId, "Italic", "Italic")
                Else
                    objModules.UpdateModuleSetting(ModuleId, "Italic", "")
                End If

                If ChkBold.Checked = True Then
                    objModules.UpdateModuleSetting(ModuleId, "Bold", "Bold")
                Else
                    objModules.UpdateModuleSetting(ModuleId, "Bold", "")
                End If


                ' Redirect back to the module page
                Response.Redirect(NavigateURL(), True)

            End If
        Catch exc As Exception    'Module failed to load
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
    
    '''<summary>
    '''cboDirect_SelectedIndexChanged 
    '''<br>----------------------------------------------------------------------------</br>
    '''</summary>
    '''<param name="sender">Default.aspx</param><param name="e">Event Arguments</param>
    Private Sub cboDirect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDirect.SelectedIndexChanged

    End Sub
    
#End Region
    
End Class

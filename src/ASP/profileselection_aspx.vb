' Builds the profile-selection page's control tree in code and attaches it to the ProfileSelection
' class it inherits from. The first constructed instance loads a shared string resource and a file
' dependency list, guarded by a static flag. FrameworkInitialize then points the page at that
' resource and calls the tree builder. The builder walks the page from top to bottom, calling one
' builder per server control and mixing in literal markup, so the order of AddParsedSubObject
' calls is the rendered order. Builders for named controls also assign the inherited fields that
' ProfileSelection reads and writes, such as uxAccount, uxContinue and uxhdParentid.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class profileselection_aspx
        Inherits Global.ProfileSelection

        ''' <summary>
        ''' Set by the first constructed instance, so the resource read and dependency wrapping in
        ''' the constructor happen once for the type. The two fields below hold those shared results
        ''' for every later instance.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' Matches the first dependency entry below, so the page's own markup file is both its
            ' virtual path and a tracked dependency.
            Me.AppRelativeVirtualPath = "~/ProfileSelection.aspx"
            If Not profileselection_aspx.__initialized Then
                ' The string resource holds long static markup blocks.
                ' CreateResourceBasedLiteralControl later slices it by offset and length instead
                ' of keeping that text as string literals in this class.
                profileselection_aspx.__stringResource = Me.ReadStringResource()
                ' dependencies(1) declares a two-element array: the markup file and its code file,
                ' so edits to either one are tracked.
                Dim dependencies(1) As String
                dependencies(0) = "~/ProfileSelection.aspx"
                dependencies(1) = "~/ProfileSelection.aspx.vb"
                profileselection_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                profileselection_aspx.__initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based event wiring. Page_Load in ProfileSelection still
        ''' runs because it is attached with Handles Me.Load, so any new page event handler needs a
        ''' Handles clause as well.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlCharsetMeta() As HtmlMeta
            Dim charsetMeta As New HtmlMeta()
            ' HtmlMeta has no typed property for charset, so it is written as a raw attribute
            ' through IAttributeAccessor. The same route sets http-equiv, rel, type, class and
            ' align in the builders below.
            CType(charsetMeta, IAttributeAccessor).SetAttribute("charset", "utf-8")
            Return charsetMeta
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlCompatibleMeta() As HtmlMeta
            Dim compatibleMeta As New HtmlMeta()
            CType(compatibleMeta, IAttributeAccessor).SetAttribute("http-equiv", "X-UA-Compatible")
            compatibleMeta.Content = "IE=edge"
            Return compatibleMeta
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlViewportMeta() As HtmlMeta
            Dim viewportMeta As New HtmlMeta()
            viewportMeta.Name = "viewport"
            viewportMeta.Content = "width=device-width, initial-scale=1"
            Return viewportMeta
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTitle() As HtmlTitle
            Dim pageTitle As New HtmlTitle()
            Dim parser As IParserAccessor = pageTitle
            ' The title is held as a child literal. Page_Load replaces it on every request by
            ' assigning Me.Title from the configured company name.
            parser.AddParsedSubObject(New LiteralControl("NORTHWIND INTERNET BANKING"))
            Return pageTitle
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlBootstrapLink() As HtmlLink
            Dim bootstrapLink As New HtmlLink()
            bootstrapLink.Href = "css/bootstrap.min.css"
            CType(bootstrapLink, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return bootstrapLink
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlFontLink() As HtmlLink
            Dim fontLink As New HtmlLink()
            fontLink.Href = "https://fonts.googleapis.com/css?family=Montserrat"
            CType(fontLink, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return fontLink
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldynamicStyleSheet() As HtmlLink
            Dim styleLink As New HtmlLink()
            ' The only head link kept in an inherited field and given an ID, so the inheriting
            ' class can reach this stylesheet link; the other two links are anonymous.
            Me.dynamicStyleSheet = styleLink
            styleLink.Href = "css/StyleSheet.css"
            CType(styleLink, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(styleLink, IAttributeAccessor).SetAttribute("type", "text/css")
            styleLink.ID = "dynamicStyleSheet"
            Return styleLink
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            Dim pageHead As New HtmlHead("head")
            ' Page.Title writes through this server-side head, so Page_Load's Title assignments
            ' depend on this control being in the tree.
            Me.Head1 = pageHead
            pageHead.ID = "Head1"
            Dim charsetMeta As HtmlMeta = Me.__BuildControlCharsetMeta()
            Dim compatibleMeta, viewportMeta As HtmlMeta
            Dim pageTitle As HtmlTitle
            Dim bootstrapLink, fontLink, styleLink As HtmlLink
            Dim parser As IParserAccessor = pageHead
            ' The charset, compatibility and viewport meta elements go in first and in this order,
            ' as the literal HTML comment added right after them requires.
            parser.AddParsedSubObject(charsetMeta)
            compatibleMeta = Me.__BuildControlCompatibleMeta()
            parser.AddParsedSubObject(compatibleMeta)
            viewportMeta = Me.__BuildControlViewportMeta()
            parser.AddParsedSubObject(viewportMeta)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <!-- The above 3 meta tags *must* come first in the head; any other head content must come *after* these tags -->" & vbCrLf & vbCrLf & "    "))
            pageTitle = Me.__BuildControlTitle()
            parser.AddParsedSubObject(pageTitle)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <!-- Bootstrap -->" & vbCrLf & "    "))
            bootstrapLink = Me.__BuildControlBootstrapLink()
            parser.AddParsedSubObject(bootstrapLink)
            fontLink = Me.__BuildControlFontLink()
            parser.AddParsedSubObject(fontLink)
            styleLink = Me.__BuildControldynamicStyleSheet()
            parser.AddParsedSubObject(styleLink)
            ' Closes the head with 670 characters of resource markup starting at offset 0. The
            ' three resource slices in this file are contiguous (0 + 670 = 670, 670 + 577 = 1247),
            ' so the offsets must stay in step with the resource.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 670, True))
            Return pageHead
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlImage2() As Image
            Dim logoImage As New Image()
            Me.Image2 = logoImage
            logoImage.ApplyStyleSheetSkin(Me)
            logoImage.ID = "Image2"
            logoImage.ImageUrl = "~/images/Logo.png"
            Return logoImage
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxCompanyName() As Label
            Dim companyLabel As New Label()
            Me.uxCompanyName = companyLabel
            companyLabel.ApplyStyleSheetSkin(Me)
            companyLabel.ID = "uxCompanyName"
            ' Empty at build time. Page_Load fills it on every request, either with the
            ' CompanyName setting or with its fallback text.
            companyLabel.Text = ""
            Return companyLabel
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlSelectItem() As ListItem
            Dim selectItem As New ListItem()
            ' Only Text is set, so this item's Value also reads as "Select". If it is still chosen
            ' when Continue is pressed, that text becomes SelectedValue.
            selectItem.Text = "Select"
            Return selectItem
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlAccountItems(ByVal __ctrl As ListItemCollection)
            Dim selectItem As ListItem = Me.__BuildControlSelectItem()
            __ctrl.Add(selectItem)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxAccount() As DropDownList
            Dim accountList As New DropDownList()
            Me.uxAccount = accountList
            accountList.ApplyStyleSheetSkin(Me)
            accountList.ID = "uxAccount"
            accountList.CssClass = "form-control"
            ' Without AppendDataBoundItems, DataBind in LoadAccounts would clear the list and the
            ' Select placeholder would be lost. With it, the placeholder stays first and the bound
            ' profiles are added after it.
            accountList.AppendDataBoundItems = True
            Me.__BuildControlAccountItems(accountList.Items)
            Return accountList
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxSelect() As HtmlGenericControl
            Dim selectDiv As New HtmlGenericControl("div")
            Me.uxSelect = selectDiv
            CType(selectDiv, IAttributeAccessor).SetAttribute("class", "form-group")
            selectDiv.ID = "uxSelect"
            selectDiv.Visible = True
            Dim accountList As DropDownList
            Dim parser As IParserAccessor = selectDiv
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    <label for=""password"">Select profile:</label>" & vbCrLf & "                                    "))
            accountList = Me.__BuildControluxAccount()
            parser.AddParsedSubObject(accountList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                "))
            Return selectDiv
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxContinue() As Button
            Dim continueButton As New Button()
            Me.uxContinue = continueButton
            continueButton.ApplyStyleSheetSkin(Me)
            continueButton.CssClass = "btn btn-default"
            continueButton.ID = "uxContinue"
            continueButton.Text = "Continue"
            continueButton.CausesValidation = True
            Return continueButton
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxhdParentid() As HiddenField
            Dim parentField As New HiddenField()
            ' Carries the chosen ParentloginId. uxContinue_Click writes it from the dropdown, then
            ' reads it back for the session key and the service call.
            Me.uxhdParentid = parentField
            parentField.ID = "uxhdParentid"
            Return parentField
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDiv1() As HtmlGenericControl
            Dim buttonDiv As New HtmlGenericControl("div")
            Me.Div1 = buttonDiv
            CType(buttonDiv, IAttributeAccessor).SetAttribute("class", "form-group")
            buttonDiv.ID = "Div1"
            CType(buttonDiv, IAttributeAccessor).SetAttribute("align", "right")
            Dim continueButton As Button
            Dim parentField As HiddenField
            Dim parser As IParserAccessor = buttonDiv
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            continueButton = Me.__BuildControluxContinue()
            parser.AddParsedSubObject(continueButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parentField = Me.__BuildControluxhdParentid()
            parser.AddParsedSubObject(parentField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return buttonDiv
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlForm() As HtmlForm
            ' The form wraps both divs, so the dropdown's selected value posts back together with
            ' the Continue click.
            Dim pageForm As New HtmlForm()
            Dim selectDiv, buttonDiv As HtmlGenericControl
            Dim parser As IParserAccessor = pageForm
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            selectDiv = Me.__BuildControluxSelect()
            parser.AddParsedSubObject(selectDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            buttonDiv = Me.__BuildControlDiv1()
            parser.AddParsedSubObject(buttonDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return pageForm
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblPoweredBy() As Label
            Dim poweredByLabel As New Label()
            Me.lblPoweredBy = poweredByLabel
            poweredByLabel.ApplyStyleSheetSkin(Me)
            poweredByLabel.ID = "lblPoweredBy"
            poweredByLabel.Text = ""
            Return poweredByLabel
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As profileselection_aspx)
            ' A page theme can only be assigned before PreInit finishes. Setting it here, inside
            ' FrameworkInitialize, happens before the controls that call ApplyStyleSheetSkin are
            ' created.
            __ctrl.Theme = "bank_theme1"
            Me.InitializeCulture()
            Dim pageHead As HtmlHead
            Dim logoImage As Image
            Dim companyLabel As Label
            Dim pageForm As HtmlForm
            Dim poweredByLabel As Label
            Dim parser As IParserAccessor = __ctrl
            ' Literal markup and server controls are added strictly in document order. Moving an
            ' AddParsedSubObject call moves that fragment in the rendered HTML.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            pageHead = Me.__BuildControlHead1()
            parser.AddParsedSubObject(pageHead)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    <!-- NAVBAR -->" & vbCrLf & "    <nav class=""navbar navbar-inverse"">" & vbCrLf & "        <div class=""container"">" & vbCrLf & "            <div class=""navbar-header"">" & vbCrLf & "                <a class=""navbar-brand"" >" & vbCrLf & "                  "))
            logoImage = Me.__BuildControlImage2()
            parser.AddParsedSubObject(logoImage)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                 "))
            companyLabel = Me.__BuildControluxCompanyName()
            parser.AddParsedSubObject(companyLabel)
            ' Second resource slice, offset 670 and length 577. It sits between the company label
            ' and the form.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(670, 577, True))
            pageForm = Me.__BuildControlForm()
            parser.AddParsedSubObject(pageForm)
            ' Third slice, starting where the second ends (670 + 577 = 1247) and running 286
            ' characters up to the powered-by label.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1247, 286, True))
            poweredByLabel = Me.__BuildControllblPoweredBy()
            parser.AddParsedSubObject(poweredByLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <br />" & vbLf & "                        TrustBankCBS - Copyright © 2019 by Contoso Labs Inc." & vbCrLf & "                       " & vbCrLf & "                    </p>" & vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must run before __BuildControlTree, because every CreateResourceBasedLiteralControl
            ' call there reads through this pointer at fixed offsets.
            Me.SetStringResourcePointer(profileselection_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Registers the two files wrapped by the first constructor, so later changes to the
            ' markup or code file are detected for this page.
            Me.AddWrappedFileDependencies(profileselection_aspx.__fileDependencies)
            ' Marks Form, QueryString and Cookies for request validation. The check happens when a
            ' collection is first read, for example when the dropdown's posted value is loaded.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Constant returned for this page type. The framework uses it in view-state checks,
            ' which ties posted view state to this page class.
            Return -1306193076
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Passes straight to the base Page pipeline, which calls FrameworkInitialize and
            ' raises the page events handled in ProfileSelection.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

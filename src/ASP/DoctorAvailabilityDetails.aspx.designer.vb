Option Strict Off
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    Public Class pp_doctoravailabilitydetails_aspx
        Inherits Global.PP_DoctorAvailabilityDetails

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/PP/DoctorAvailabilityDetails.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/PP/DoctorAvailabilityDetails.aspx"
                dependencies(1) = "~/PP/DoctorAvailabilityDetails.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlMeta
            Dim meta As HtmlMeta = New HtmlMeta()
            CType(meta, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            meta.Content = "text/html; charset=utf-8"
            Return meta
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            Dim title As HtmlTitle = New HtmlTitle()
            Dim parser As IParserAccessor = title
            parser.AddParsedSubObject(New LiteralControl("|| Patient Portal ||"))
            Return title
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As HtmlLink = New HtmlLink()
            link.Href = "css/inner_css.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As HtmlLink = New HtmlLink()
            link.Href = "css/responsive.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As HtmlLink = New HtmlLink()
            link.Href = "CSS/buttons.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim link As HtmlLink = New HtmlLink()
            link.Href = "CSS/style.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlMeta
            Dim meta As HtmlMeta = New HtmlMeta()
            meta.Name = "viewport"
            meta.Content = "width=device-width, initial-scale=1"
            Return meta
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlLink
            Dim link As HtmlLink = New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim head As HtmlHead = New HtmlHead("head")
            Dim contentTypeMeta As HtmlMeta = __BuildControl__control3()
            Dim title As HtmlTitle
            Dim innerCss, responsiveCss, buttonsCss, styleCss As HtmlLink
            Dim viewportMeta As HtmlMeta
            Dim jqueryUiCss As HtmlLink
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(contentTypeMeta)
            title = __BuildControl__control4()
            parser.AddParsedSubObject(title)
            innerCss = __BuildControl__control5()
            parser.AddParsedSubObject(innerCss)
            responsiveCss = __BuildControl__control6()
            parser.AddParsedSubObject(responsiveCss)
            buttonsCss = __BuildControl__control7()
            parser.AddParsedSubObject(buttonsCss)
            styleCss = __BuildControl__control8()
            parser.AddParsedSubObject(styleCss)
            viewportMeta = __BuildControl__control9()
            parser.AddParsedSubObject(viewportMeta)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <script type=""text/javascript"" src=""../jqueryui/js/jquery-1.9.0.js""></script>" & vbCrLf & "    "))
            jqueryUiCss = __BuildControl__control10()
            parser.AddParsedSubObject(jqueryUiCss)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1700, True))
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim manager As ScriptManager = New ScriptManager()
            ScriptManager1 = manager
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtAvailability() As HtmlInputText
            Dim input As HtmlInputText = New HtmlInputText()
            txtAvailability = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtAvailability"
            CType(input, IAttributeAccessor).SetAttribute("class", "input_txt02")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmbSpeciality() As DropDownList
            Dim list As DropDownList = New DropDownList()
            cmbSpeciality = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            list.ID = "cmbSpeciality"
            CType(list, IAttributeAccessor).SetAttribute("class", "input_option")
            list.AutoPostBack = True
            CType(list, IAttributeAccessor).SetAttribute("Style", "")
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmbHospital() As DropDownList
            Dim list As DropDownList = New DropDownList()
            cmbHospital = list
            list.ApplyStyleSheetSkin(Me)
            list.ID = "cmbHospital"
            CType(list, IAttributeAccessor).SetAttribute("class", "input_option")
            list.AutoPostBack = True
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivHospital() As HtmlGenericControl
            Dim div As HtmlGenericControl = New HtmlGenericControl("div")
            divHospital = div
            div.TemplateControl = Me
            CType(div, IAttributeAccessor).SetAttribute("class", "option_box")
            div.ID = "divHospital"
            Dim hospitalList As DropDownList
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <p>" & vbCrLf & "                        Hospital</p>" & vbCrLf & "                    "))
            hospitalList = __BuildControlcmbHospital()
            parser.AddParsedSubObject(hospitalList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1700, 469, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As DataBoundLiteralControl
            Dim literal As DataBoundLiteralControl = New DataBoundLiteralControl(5, 4)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                        <tr>" & vbCrLf & "                            <td style=""border: none;"">" & vbCrLf & "                                <div class=""LGBorder LGShadow DoctorDiv"">" & vbCrLf & "                                    <div class=""DocHeaderDiv"">" & vbCrLf & "                                        <div class=""DoctorName"">" & vbCrLf & "                                            Dr." & vbCrLf & "                                            ")
            literal.SetStaticString(1, "</div>" & vbCrLf & "                                        <div class=""DocQuali"">" & vbCrLf & "                                            ")
            literal.SetStaticString(2, "</div>" & vbCrLf & "                                        <div class=""Speciality"">" & vbCrLf & "                                            ")
            literal.SetStaticString(3, "</div>" & vbCrLf & "                                    </div>" & vbCrLf & "                                    <div class=""Session"">" & vbCrLf & "                                        ")
            literal.SetStaticString(4, "</div>" & vbCrLf & "                                </div>" & vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control14
            Return literal
        End Function

        Public Sub __DataBind__control14(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim item As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            item = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, System.Convert.ToString(item.DataItem("DOC_NAME"), System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, System.Convert.ToString(item.DataItem("DOC_QUAL"), System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(2, System.Convert.ToString(item.DataItem("SPC_DESC"), System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(3, System.Convert.ToString(item.DataItem("Session"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(ByVal __ctrl As Control)
            Dim literal As DataBoundLiteralControl = __BuildControl__control14()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control15(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </table>" & vbCrLf & "                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlrptAvailability() As Repeater
            Dim rpt As Repeater = New Repeater()
            rptAvailability = rpt
            rpt.TemplateControl = Me
            rpt.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control12))
            rpt.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control13))
            rpt.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control15))
            rpt.ID = "rptAvailability"
            rpt.Visible = False
            Return rpt
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control16(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2169, 469, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As DataBoundLiteralControl
            Dim literal As DataBoundLiteralControl = New DataBoundLiteralControl(5, 4)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                        <tr>" & vbCrLf & "                            <td style=""border:none;"">" & vbCrLf & "                                <div class=""LGBorder LGShadow DoctorDiv"">" & vbCrLf & "                                   <div class=""DoctorName"">Dr. ")
            literal.SetStaticString(1, "</div>" & vbCrLf & "                                   <div class=""DocQuali"">")
            literal.SetStaticString(2, "</div>" & vbCrLf & "                                   <div class=""Speciality"">")
            literal.SetStaticString(3, "</div>" & vbCrLf & "                                   <div class=""Session"">")
            literal.SetStaticString(4, "</div>" & vbCrLf & "                                </div>" & vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control18
            Return literal
        End Function

        Public Sub __DataBind__control18(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim item As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            item = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, System.Convert.ToString(item.DataItem("DOC_NAME"), System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, System.Convert.ToString(item.DataItem("DOC_QUAL"), System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(2, System.Convert.ToString(item.DataItem("SPC_DESC"), System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(3, System.Convert.ToString(item.DataItem("Cosultation"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control17(ByVal __ctrl As Control)
            Dim literal As DataBoundLiteralControl = __BuildControl__control18()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </table>" & vbCrLf & "                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlrptDocTimeAvailable() As Repeater
            Dim rpt As Repeater = New Repeater()
            rptDocTimeAvailable = rpt
            rpt.TemplateControl = Me
            rpt.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control16))
            rpt.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control17))
            rpt.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control19))
            rpt.ID = "rptDocTimeAvailable"
            rpt.Visible = False
            Return rpt
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnshow() As HtmlInputButton
            Dim button As HtmlInputButton = New HtmlInputButton()
            btnshow = button
            button.TemplateControl = Me
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btnshow"
            CType(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As Control)
            Dim availabilityInput As HtmlInputText
            Dim specialityList As DropDownList
            Dim hospitalDiv As HtmlGenericControl
            Dim availabilityRepeater, timeRepeater As Repeater
            Dim showButton As HtmlInputButton
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""content_box"">" & vbCrLf & "                <h2>" & vbCrLf & "                    Doctor Availability</h2>" & vbCrLf & "                <div class=""option_box"">" & vbCrLf & "                    <p>" & vbCrLf & "                        Availability On</p>" & vbCrLf & "                    "))
            availabilityInput = __BuildControltxtAvailability()
            parser.AddParsedSubObject(availabilityInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "                <div class=""option_box"">" & vbCrLf & "                    <p>" & vbCrLf & "                        Speciality</p>" & vbCrLf & "                    "))
            specialityList = __BuildControlcmbSpeciality()
            parser.AddParsedSubObject(specialityList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "                   "))
            hospitalDiv = __BuildControldivHospital()
            parser.AddParsedSubObject(hospitalDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""clear"" style=""border-bottom: 1px solid rgb(199, 190, 190);"">" & vbCrLf & "                </div>" & vbCrLf & "                "))
            availabilityRepeater = __BuildControlrptAvailability()
            parser.AddParsedSubObject(availabilityRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                "))
            timeRepeater = __BuildControlrptDocTimeAvailable()
            parser.AddParsedSubObject(timeRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "            </div>" & vbCrLf & "            "))
            showButton = __BuildControlbtnshow()
            parser.AddParsedSubObject(showButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim panel As UpdatePanel = New UpdatePanel()
            UpdatePanel1 = panel
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control11))
            panel.ID = "UpdatePanel1"
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim form As HtmlForm = New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim manager As ScriptManager
            Dim panel As UpdatePanel
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            manager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(manager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            panel = __BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As pp_doctoravailabilitydetails_aspx)
            Me.InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = __BuildControl__control2()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = __BuildControlform1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 934813791
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

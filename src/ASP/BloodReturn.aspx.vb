' Builds the server-side control tree for the "Blood Bank :: Blood Return Request" page and
' renders it. Construction runs top-down from FrameworkInitialize: the head with its title and
' style links, a title div, then a form holding a ScriptManager and an UpdatePanel. The panel's
' template creates two repeaters, one listing blood requests and one listing returned bags with
' per-bag entry fields, plus the save and search buttons. Static markup comes from one shared
' string resource, read once per type and addressed by offset and length. Data-bound pieces fill
' themselves from each RepeaterItem's DataItem when the repeaters are bound.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Derives from NS_BloodReturn. As this class builds the tree, it assigns that class's control
    ''' fields: form1, btnSave, btnSearchReturnedBags, rptBloodIssue, rptReturnedBags, UpdatePanel1
    ''' and the others.
    ''' </summary>
    Public Class ns_bloodreturn_aspx
        Inherits Global.NS_BloodReturn

        ''' <summary>
        ''' Shared across every instance of the page. It is set once the first constructor has
        ''' loaded the resource and the dependency list, so later instances skip that work.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's static markup blob. Every WriteUTF8ResourceString and
        ''' CreateResourceBasedLiteralControl call below addresses this blob by offset and length.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' The wrapped list of the page's source files. FrameworkInitialize registers it on each
        ''' request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' Set on every instance, not only the first, because the path is per-instance state on
            ' the page object.
            Me.AppRelativeVirtualPath = "~/NS/BloodReturn.aspx"
            If Not __initialized Then
                ' ReadStringResource loads the blob once. FrameworkInitialize must point the page
                ' at it before any resource-based literal is created.
                __stringResource = Me.ReadStringResource()
                ' An upper bound of 1 gives two slots, one for the markup file and one for its
                ' code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/NS/BloodReturn.aspx"
                dependencies(1) = "~/NS/BloodReturn.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False stops the framework from wiring handlers such as Page_Load by method
        ''' name alone. Any page event handler must be attached explicitly, for example with
        ''' Handles.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim title As New HtmlTitle()
            Dim parser As IParserAccessor = title
            ' The title text becomes the head's first child, index 0 in __Render__control2.
            parser.AddParsedSubObject(New LiteralControl("Blood Bank :: Blood Return Request"))
            Return title
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim link As New HtmlLink()
            ' HtmlLink exposes only Href as a property, so rel and type go in as raw attributes
            ' through IAttributeAccessor.
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
            link.Href = "../Img/favicon.ico"
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRStyle.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/NSStyle.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/StatusMenuCss/StatusMenu.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/EMRPatientRecord.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlLink
            Dim link As New HtmlLink()
            ' Unlike the other stylesheet links, this one sets no type attribute, only rel.
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery.datetimepicker.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery-DT-pagination.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            ' Each AddParsedSubObject call below appends in order. The resulting indexes (0 title,
            ' 1 icon, 2 to 5 site styles, 6 jQuery UI, 7 datetimepicker, 8 pagination) are what
            ' __Render__control2 reads.
            Dim head As New HtmlHead("head")
            Dim title As HtmlTitle = __BuildControl__control3()
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(title)
            Dim iconLink As HtmlLink = __BuildControl__control4()
            parser.AddParsedSubObject(iconLink)
            Dim emrStyleLink As HtmlLink = __BuildControl__control5()
            parser.AddParsedSubObject(emrStyleLink)
            Dim nsStyleLink As HtmlLink = __BuildControl__control6()
            parser.AddParsedSubObject(nsStyleLink)
            Dim statusMenuLink As HtmlLink = __BuildControl__control7()
            parser.AddParsedSubObject(statusMenuLink)
            Dim patientRecordLink As HtmlLink = __BuildControl__control8()
            parser.AddParsedSubObject(patientRecordLink)
            Dim jqueryUiLink As HtmlLink = __BuildControl__control9()
            parser.AddParsedSubObject(jqueryUiLink)
            Dim dateTimePickerLink As HtmlLink = __BuildControl__control10()
            parser.AddParsedSubObject(dateTimePickerLink)
            Dim paginationLink As HtmlLink = __BuildControl__control11()
            parser.AddParsedSubObject(paginationLink)
            ' With a render delegate set, the head no longer renders its children itself.
            ' __Render__control2 decides what is written and in what order, so adding or
            ' reordering a head child requires matching changes there.
            head.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            Return head
        End Function

        ''' <summary>
        ''' Writes the head's nine children by index, with four static resource spans between them.
        ''' It also splices two live control identifiers into that static text. Indexes are
        ''' positional, so a missing or extra child shifts every following call.
        ''' </summary>
        Private Sub __Render__control2(writer As HtmlTextWriter, parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(writer)
            parameterContainer.Controls(1).RenderControl(writer)
            parameterContainer.Controls(2).RenderControl(writer)
            parameterContainer.Controls(3).RenderControl(writer)
            parameterContainer.Controls(4).RenderControl(writer)
            parameterContainer.Controls(5).RenderControl(writer)
            parameterContainer.Controls(6).RenderControl(writer)
            ' The resource spans are contiguous: 0+626 = 626, 626+283 = 909, 909+952 = 1861 and
            ' 1861+2682 = 4543. Each span starts where the previous one ended.
            Me.WriteUTF8ResourceString(writer, 0, 626, True)
            parameterContainer.Controls(7).RenderControl(writer)
            Me.WriteUTF8ResourceString(writer, 626, 283, True)
            parameterContainer.Controls(8).RenderControl(writer)
            Me.WriteUTF8ResourceString(writer, 909, 952, True)
            ' UniqueID is the name the control posts back under. This writes the hidden search
            ' button's postback name into the head text. The field is only set inside the
            ' UpdatePanel template, so that template must have run before the head renders.
            writer.Write(btnSearchReturnedBags.UniqueID)
            Me.WriteUTF8ResourceString(writer, 1861, 2682, True)
            ' ClientID is the id attribute rendered on the hidden btnSave element. It is written
            ' here so the static head text can refer to that element.
            writer.Write(btnSave.ClientID)
            ' This last span ends at 4543+4882 = 9425, which is exactly where the rptBloodIssue
            ' header resource begins.
            Me.WriteUTF8ResourceString(writer, 4543, 4882, True)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivPatientTitle() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            ' Assigning the field here lets the page's own code reach the title div, which sits
            ' outside the form.
            divPatientTitle = div
            DirectCast(div, IAttributeAccessor).SetAttribute("class", "TitleDisplay")
            div.ID = "divPatientTitle"
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        Blood Return Request" & vbCrLf & "    "))
            Return div
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            ' An UpdatePanel needs a ScriptManager on the page. This one is added to the form
            ' before UpdatePanel1.
            Dim manager As New ScriptManager()
            ScriptManager1 = manager
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Supplies the request list's header markup from resource offset 9425, length 1072.
            ' That span ends at 10497, where the returned-bags header begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9425, 1072, True))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As DataBoundLiteralControl
            ' Three static strings and two bound strings render interleaved as static0, bound0,
            ' static1, bound1, static2. With RequestCode "R1" and components "X-nbsp-Y", the
            ' output is the hidden input with value 'R1', then "X - Y".
            Dim literal As New DataBoundLiteralControl(3, 2)
            literal.SetStaticString(0, vbCrLf & "                                                <input type=""hidden"" id=""hdnBldReqstCode"" value='")
            literal.SetStaticString(1, "' />" & vbCrLf & "                                                ")
            literal.SetStaticString(2, vbCrLf & "                                            ")
            ' The handler fires when the owning RepeaterItem is data-bound, once per row of the
            ' request source.
            AddHandler literal.DataBinding, AddressOf __DataBind__control18
            Return literal
        End Function

        Public Sub __DataBind__control18(sender As Object, e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' BindingContainer is the RepeaterItem for this row. DataItem is indexed by field name
            ' through a late-bound default property.
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, System.Convert.ToString(container.DataItem("RequestCode"), System.Globalization.CultureInfo.CurrentCulture))
            ' The Replace call is late-bound on the raw field value, so RequstedComponents must
            ' hold a string. Each "-nbsp-" becomes " - ", turning "A-nbsp-B-nbsp-C" into "A - B -
            ' C".
            literal.SetDataBoundString(1, System.Convert.ToString(container.DataItem("RequstedComponents").replace("-nbsp-", " - "), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            DirectCast(cell, IAttributeAccessor).SetAttribute("style", "")
            ' Each visible cell of the row calls the client DisplayDetails function with itself
            ' when clicked.
            DirectCast(cell, IAttributeAccessor).SetAttribute("onclick", "DisplayDetails(this);")
            Dim literal As DataBoundLiteralControl = __BuildControl__control18()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(literal)
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As DataBoundLiteralControl
            ' Two static strings around one bound string: whitespace, the formatted RequestedAT
            ' value, whitespace.
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control20
            Return literal
        End Function

        Public Sub __DataBind__control20(sender As Object, e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' RequestedAT passes through the page's DateCheck before conversion. The cell shows
            ' DateCheck's result, not the raw field.
            literal.SetDataBoundString(0, System.Convert.ToString(Me.DateCheck(container.DataItem("RequestedAT")), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            DirectCast(cell, IAttributeAccessor).SetAttribute("style", "")
            DirectCast(cell, IAttributeAccessor).SetAttribute("onclick", "DisplayDetails(this);")
            Dim literal As DataBoundLiteralControl = __BuildControl__control20()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(literal)
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control22
            Return literal
        End Function

        Public Sub __DataBind__control22(sender As Object, e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' Shows the Doctor field as text in the third cell.
            literal.SetDataBoundString(0, System.Convert.ToString(container.DataItem("Doctor"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            DirectCast(cell, IAttributeAccessor).SetAttribute("style", "")
            DirectCast(cell, IAttributeAccessor).SetAttribute("onclick", "DisplayDetails(this);")
            Dim literal As DataBoundLiteralControl = __BuildControl__control22()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(literal)
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As Button
            Dim viewButton As New Button()
            ' ApplyStyleSheetSkin applies the page's style sheet theme to this button before its
            ' properties are set.
            viewButton.ApplyStyleSheetSkin(Me)
            viewButton.ID = "Button1"
            viewButton.CssClass = "btnView"
            ' A click bubbles to rptBloodIssue's ItemCommand with CommandName "FILL" and this
            ' row's RequestCode as CommandArgument. Any handler can tell rows apart only by that
            ' argument.
            viewButton.CommandName = "FILL"
            AddHandler viewButton.DataBinding, AddressOf __DataBinding__control24
            Return viewButton
        End Function

        Public Sub __DataBinding__control24(sender As Object, e As System.EventArgs)
            Dim viewButton As Button = CType(sender, Button)
            Dim container As RepeaterItem = CType(viewButton.BindingContainer, RepeaterItem)
            ' Set during data binding, so every row's button carries its own RequestCode. It is
            ' restored on postback from view state.
            viewButton.CommandArgument = System.Convert.ToString(container.DataItem("RequestCode"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            ' The cell holding the FILL button is hidden with display:none. The button is
            ' rendered, but it is not shown in the row.
            DirectCast(cell, IAttributeAccessor).SetAttribute("style", "display: none;")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            Dim viewButton As Button = __BuildControl__control24()
            parser.AddParsedSubObject(viewButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control16(__ctrl As HtmlTableCellCollection)
            ' The cell order fixes the column order: request code and components, requested time,
            ' doctor, then the hidden command cell.
            Dim codeCell As HtmlTableCell = __BuildControl__control17()
            __ctrl.Add(codeCell)
            Dim requestedAtCell As HtmlTableCell = __BuildControl__control19()
            __ctrl.Add(requestedAtCell)
            Dim doctorCell As HtmlTableCell = __BuildControl__control21()
            __ctrl.Add(doctorCell)
            Dim buttonCell As HtmlTableCell = __BuildControl__control23()
            __ctrl.Add(buttonCell)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As HtmlTableRow
            Dim row As New HtmlTableRow()
            ' The row is a server HtmlTableRow, unlike the plain markup rows in rptReturnedBags,
            ' so each request row can be reached as a control.
            row.TemplateControl = Me
            DirectCast(row, IAttributeAccessor).SetAttribute("style", "")
            ' The ID TrRow repeats in every item. Each RepeaterItem is a naming container, so look
            ' it up with FindControl on the item, not on the page.
            row.ID = "TrRow"
            __BuildControl__control16(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The item template wraps each server row in literal body tags before and after it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    <body>" & vbCrLf & "                                        "))
            Dim row As HtmlTableRow = __BuildControl__control15()
            parser.AddParsedSubObject(row)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </body>" & vbCrLf & "                                "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control25(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </table>" & vbCrLf & "                                "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrptBloodIssue() As Repeater
            Dim repeater As New Repeater()
            ' The field is assigned only when the UpdatePanel content template runs, not when the
            ' panel itself is built.
            rptBloodIssue = repeater
            repeater.TemplateControl = Me
            ' Header and footer each appear once per binding, and the item template once per data
            ' row. This repeater defines no alternating or separator template.
            repeater.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control13))
            repeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control14))
            repeater.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control25))
            repeater.ID = "rptBloodIssue"
            Return repeater
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The returned-bags header comes from resource offset 10497, length 1720. That span
            ' ends at 12217, where the panel content text begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10497, 1720, True))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            ' Opens the row and its first cell. The BBCM_BAGNO value follows, and the second
            ' static string indents the hidden fields that come after it.
            literal.SetStaticString(0, vbCrLf & "                                    <body>" & vbCrLf & "                                        <tr style=""width: 100%;"">" & vbCrLf & "                                            " & vbCrLf & "                                            <td style="""">" & vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                                ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control28
            Return literal
        End Function

        Public Sub __DataBind__control28(sender As Object, e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, System.Convert.ToString(container.DataItem("BBCM_BAGNO"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdBagNo"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control29
            Return hidden
        End Function

        Public Sub __DataBinding__control29(sender As Object, e As System.EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The bag number is both shown as text and kept in hdBagNo. Postback code can then
            ' read it from the hidden field's posted value through FindControl on the item.
            hidden.Value = System.Convert.ToString(container.DataItem("BBCM_BAGNO"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdBrCode"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control30
            Return hidden
        End Function

        Public Sub __DataBinding__control30(sender As Object, e As System.EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' BRD_BRCODE is stored only in the hidden field and never shown, so hdBrCode is the
            ' only way the row carries it back.
            hidden.Value = System.Convert.ToString(container.DataItem("BRD_BRCODE"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            ' The static text closes the first cell and opens the second, so the component name
            ' starts a new column.
            literal.SetStaticString(0, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style="""">" & vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                                ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control31
            Return literal
        End Function

        Public Sub __DataBind__control31(sender As Object, e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, System.Convert.ToString(container.DataItem("Component"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdComponent"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control32
            Return hidden
        End Function

        Public Sub __DataBinding__control32(sender As Object, e As System.EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' Component is shown in the cell and also posted back through hdComponent, like the
            ' bag number.
            hidden.Value = System.Convert.ToString(container.DataItem("Component"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            ' The first static string closes the component cell and opens a centered cell for
            ' BRD_PINTS. The second static string closes that cell and opens another centered cell
            ' for the selection checkbox.
            literal.SetStaticString(0, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""text-align:center"">" & vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""text-align: center; "">" & vbCrLf & "                                                ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control33
            Return literal
        End Function

        Public Sub __DataBind__control33(sender As Object, e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, System.Convert.ToString(container.DataItem("BRD_PINTS"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As CheckBox
            Dim check As New CheckBox()
            check.TemplateControl = Me
            check.ApplyStyleSheetSkin(Me)
            ' The checkbox has no AutoPostBack. Its checked state reaches the server only when
            ' some other control posts the form.
            check.ID = "cbSelRerturnBags"
            Return check
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As ListItem
            Dim item As New ListItem()
            item.Value = "OB"
            item.Text = "Opened"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As ListItem
            Dim item As New ListItem()
            item.Value = "UB"
            item.Text = "UnOpened"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As ListItem
            Dim item As New ListItem()
            item.Value = "WB"
            item.Text = "Warm"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As ListItem
            Dim item As New ListItem()
            item.Value = "CB"
            item.Text = "Cold"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As ListItem
            Dim item As New ListItem()
            item.Value = "SC"
            item.Text = "Wastage"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As HtmlSelect
            ' The options render in order: OB Opened, UB UnOpened, WB Warm, CB Cold, SC Wastage.
            ' Opened comes first, so it shows as selected unless another option is chosen.
            Dim selectControl As New HtmlSelect()
            selectControl.TemplateControl = Me
            selectControl.Name = "cmbBagCondition"
            selectControl.ID = "cmbBagCondition"
            DirectCast(selectControl, IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box")
            ' A browser does not post a disabled field. The chosen condition reaches the server
            ' only if the disabled attribute is removed on the client first.
            selectControl.Disabled = True
            Dim openedItem As ListItem = __BuildControl__control36()
            Dim parser As IParserAccessor = selectControl
            parser.AddParsedSubObject(openedItem)
            Dim unopenedItem As ListItem = __BuildControl__control37()
            parser.AddParsedSubObject(unopenedItem)
            Dim warmItem As ListItem = __BuildControl__control38()
            parser.AddParsedSubObject(warmItem)
            Dim coldItem As ListItem = __BuildControl__control39()
            parser.AddParsedSubObject(coldItem)
            Dim wastageItem As ListItem = __BuildControl__control40()
            parser.AddParsedSubObject(wastageItem)
            Return selectControl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As HtmlInputText
            Dim input As New HtmlInputText()
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtWastageQty"
            ' MaxLength 6 limits the quantity to six characters, for example up to "999999".
            ' NumbersOnly filters keys as they are typed.
            input.MaxLength = 6
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "width:100%;box-sizing:border-box;")
            ' Disabled like the condition select, so the quantity is not posted until it is
            ' enabled on the client.
            input.Disabled = True
            Return input
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As HtmlInputText
            Dim input As New HtmlInputText()
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtThawingTime"
            ' Hidden with display:none but not disabled, so its value is still posted with the
            ' form.
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "display: none;width:100%;box-sizing:border-box;")
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            Return input
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As HtmlInputText
            Dim input As New HtmlInputText()
            input.TemplateControl = Me
            DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtReturnedDate"
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "display: none;width:100%;box-sizing:border-box;")
            DirectCast(input, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            ' Focus calls the client dateload function. NumbersOnly filters keystrokes in this
            ' field as well.
            DirectCast(input, IAttributeAccessor).SetAttribute("onfocus", "dateload();")
            Return input
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As TextBox
            Dim box As New TextBox()
            box.TemplateControl = Me
            box.ApplyStyleSheetSkin(Me)
            box.ID = "txtReturnRemarks"
            ' The style is added as a raw attribute. The remarks box starts hidden but stays
            ' enabled and is posted like the other hidden-by-style inputs.
            DirectCast(box, IAttributeAccessor).SetAttribute("Style", " display: none;width:100%;box-sizing:border-box;")
            Return box
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control27(__ctrl As Control)
            ' Builds one returned-bag row with nine cells: bag number with the hdBagNo and
            ' hdBrCode fields, component with hdComponent, pints, checkbox, condition, wastage
            ' quantity, thawing time, returned date and remarks. The static strings inside each
            ' DataBoundLiteralControl close and open the cells, so they must stay paired with
            ' these calls.
            Dim bagNoLiteral As DataBoundLiteralControl = __BuildControl__control28()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(bagNoLiteral)
            Dim bagNoHidden As HtmlInputHidden = __BuildControl__control29()
            parser.AddParsedSubObject(bagNoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            Dim brCodeHidden As HtmlInputHidden = __BuildControl__control30()
            parser.AddParsedSubObject(brCodeHidden)
            Dim componentLiteral As DataBoundLiteralControl = __BuildControl__control31()
            parser.AddParsedSubObject(componentLiteral)
            Dim componentHidden As HtmlInputHidden = __BuildControl__control32()
            parser.AddParsedSubObject(componentHidden)
            Dim pintsLiteral As DataBoundLiteralControl = __BuildControl__control33()
            parser.AddParsedSubObject(pintsLiteral)
            Dim selectCheck As CheckBox = __BuildControl__control34()
            parser.AddParsedSubObject(selectCheck)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style="""">" & vbCrLf & "                                                "))
            Dim conditionSelect As HtmlSelect = __BuildControl__control35()
            parser.AddParsedSubObject(conditionSelect)
            ' The wastage cell carries the class WastageQty, so styles or scripts can select the
            ' whole column by that class.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td class=""WastageQty"" style=""display:table-cell; "">" & vbCrLf & "                                                "))
            Dim wastageInput As HtmlInputText = __BuildControl__control41()
            parser.AddParsedSubObject(wastageInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            " & vbCrLf & "                                            <td style="" "">" & vbCrLf & "                                                "))
            Dim thawingInput As HtmlInputText = __BuildControl__control42()
            parser.AddParsedSubObject(thawingInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style="" "">" & vbCrLf & "                                                "))
            Dim returnedDateInput As HtmlInputText = __BuildControl__control43()
            parser.AddParsedSubObject(returnedDateInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style="" "">" & vbCrLf & "                                                "))
            Dim remarksBox As TextBox = __BuildControl__control44()
            parser.AddParsedSubObject(remarksBox)
            ' Closes the last cell, the row and the literal body wrapper opened in
            ' __BuildControl__control28.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                    </body>" & vbCrLf & "                                "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control45(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The footer writes the closing table tag after the last returned-bag row.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </table>" & vbCrLf & "                                "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrptReturnedBags() As Repeater
            Dim repeater As New Repeater()
            ' Assigned only while the UpdatePanel content template runs, like rptBloodIssue.
            rptReturnedBags = repeater
            repeater.TemplateControl = Me
            repeater.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control26))
            repeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control27))
            repeater.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control45))
            repeater.ID = "rptReturnedBags"
            Return repeater
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtSave() As HtmlInputButton
            Dim inputButton As New HtmlInputButton()
            ' type="button" makes this visible save button submit nothing on its own. A click does
            ' only what client script attached to it does.
            btSave = inputButton
            inputButton.TemplateControl = Me
            DirectCast(inputButton, IAttributeAccessor).SetAttribute("type", "button")
            inputButton.ID = "btSave"
            DirectCast(inputButton, IAttributeAccessor).SetAttribute("accesskey", "S")
            DirectCast(inputButton, IAttributeAccessor).SetAttribute("class", "NewButton")
            inputButton.Value = "Save[Alt + S]"
            DirectCast(inputButton, IAttributeAccessor).SetAttribute("tooltip", "Save")
            DirectCast(inputButton, IAttributeAccessor).SetAttribute("style", "width: 100px;")
            Return inputButton
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSave() As Button
            Dim saveButton As New Button()
            ' btnSave is the server-side save button. It is hidden with display:none and tied to
            ' the UpdatePanel trigger, and its ClientID is written into the head text.
            btnSave = saveButton
            saveButton.TemplateControl = Me
            saveButton.ApplyStyleSheetSkin(Me)
            saveButton.ID = "btnSave"
            saveButton.CssClass = "NewButton"
            saveButton.Text = "Save[Alt + S]"
            ' UseSubmitBehavior True renders an input of type submit. Clicking it posts the form
            ' directly and raises the button's Click on the server.
            saveButton.UseSubmitBehavior = True
            saveButton.ToolTip = "Save"
            DirectCast(saveButton, IAttributeAccessor).SetAttribute("Style", "display: none;")
            Return saveButton
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSearchReturnedBags() As Button
            Dim searchButton As New Button()
            ' btnSearchReturnedBags is hidden and has no trigger of its own. Its UniqueID is
            ' written into the head text.
            btnSearchReturnedBags = searchButton
            searchButton.TemplateControl = Me
            searchButton.ApplyStyleSheetSkin(Me)
            searchButton.ID = "btnSearchReturnedBags"
            searchButton.Text = "Search"
            DirectCast(searchButton, IAttributeAccessor).SetAttribute("Style", "display: none;")
            Return searchButton
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The panel content interleaves three resource spans: 12217+513 = 12730, 12730+413 =
            ' 13143, then 13143+431. The spans are contiguous and continue from the header spans.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12217, 513, True))
            Dim bloodIssueRepeater As Repeater = __BuildControlrptBloodIssue()
            parser.AddParsedSubObject(bloodIssueRepeater)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12730, 413, True))
            Dim returnedBagsRepeater As Repeater = __BuildControlrptReturnedBags()
            parser.AddParsedSubObject(returnedBagsRepeater)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13143, 431, True))
            ' The visible client button comes first, followed by the two hidden server buttons.
            ' Their order only affects layout, not which button posts.
            Dim clientSaveButton As HtmlInputButton = __BuildControlbtSave()
            parser.AddParsedSubObject(clientSaveButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim saveButton As Button = __BuildControlbtnSave()
            parser.AddParsedSubObject(saveButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim searchButton As Button = __BuildControlbtnSearchReturnedBags()
            parser.AddParsedSubObject(searchButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                </div>" & vbCrLf & "                "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            ' ControlID "btnSave" is resolved by ID, so renaming btnSave breaks this trigger. Its
            ' Click then runs as an asynchronous postback that refreshes UpdatePanel1.
            trigger.ControlID = "btnSave"
            trigger.EventName = "Click"
            Return trigger
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(__ctrl As UpdatePanelTriggerCollection)
            Dim trigger As AsyncPostBackTrigger = __BuildControl__control47()
            __ctrl.Add(trigger)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim panel As New UpdatePanel()
            UpdatePanel1 = panel
            ' The panel runs __BuildControl__control12 to instantiate its content. Until then, the
            ' repeaters and buttons built there do not exist and their fields stay unset.
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control12))
            panel.ID = "UpdatePanel1"
            ' Triggers are added after the content template is set. The trigger refers to btnSave
            ' by ID, so it does not depend on that order.
            __BuildControl__control46(panel.Triggers)
            Return panel
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Dim manager As ScriptManager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(manager)
            ' The SummaryDiv wrapper is plain markup with a fixed 500px height. Everything the
            ' UpdatePanel renders sits inside it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div>" & vbCrLf & "                 <div id=""SummaryDiv"" style=""width: 99.9%; height: 500px; box-sizing: border-box; padding: 5px;"">" & vbCrLf & "            "))
            Dim panel As UpdatePanel = __BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                     </div>" & vbCrLf & "        </div>" & vbCrLf & "    "))
            Return form
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As ns_bloodreturn_aspx)
            ' Event validation is switched off before any control is added, so posted values are
            ' not checked against values the page registered during rendering.
            __ctrl.EnableEventValidation = False
            ' The culture is initialized before controls are built, so later formatting with
            ' CultureInfo.CurrentCulture uses it.
            InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            ' The doctype is added as the first literal, before the head. Any change in child
            ' order here affects where it renders.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf))
            Dim head As HtmlHead = __BuildControl__control2()
            parser.AddParsedSubObject(head)
            ' The loading indicator divLoadStatus1 and the title div are plain body markup outside
            ' form1, so they are neither posted nor refreshed by the UpdatePanel.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    " & vbCrLf & "    <div id=""divLoadStatus1"" class=""divLoadStatus"" style=""display: none; top: 40px"">" & vbCrLf & "        Refreshing...." & vbCrLf & "    </div>" & vbCrLf & "    "))
            Dim titleDiv As HtmlGenericControl = __BuildControldivPatientTitle()
            parser.AddParsedSubObject(titleDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Dim form As HtmlForm = __BuildControlform1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html> "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The resource pointer must be set before __BuildControlTree. The tree creates
            ' resource-based literals that read the blob at the given offsets.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Registers the markup and code files collected by the constructor as dependencies of
            ' the page.
            AddWrappedFileDependencies(__fileDependencies)
            ' ValidateInput turns on request validation for form, query string and cookie values.
            ' The check is applied when those collections are read, not at this call.
            Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed constant instead of computing a hash.
            Return -1665871501
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            ' Passes the request unchanged to the base page, which runs the page life cycle,
            ' including FrameworkInitialize above.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

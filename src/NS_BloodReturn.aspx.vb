' A page for returning issued blood bags. On first load it lists the issued requests for the
' patient in the "Pt_No" request value and the hospital in session "HoCode". Choosing a request,
' by the FILL row command or by a postback from btnSearchReturnedBags, loads that request's bags
' into rptReturnedBags. Save gathers the checked bag rows into BloodReturnDto objects and sends
' the whole list to the business layer in one call. Each bag binding relies on the
' ItemCreated/ItemDataBound pair to put the condition options back into every row.
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls


Public Class NS_BloodReturn
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Dim dt As New DataTable
    Dim _genFun As New GenFunction
    Dim _bloodReturnBLL As New NSBloodReturnBLL


    Protected Sub Page_PreRender(sender As Object, e As EventArgs) Handles Me.PreRender
        ' The returned string is discarded. The call is made so the page emits the postback script
        ' that lets client code post back as btnSearchReturnedBags.
        ClientScript.GetPostBackEventReference(btnSearchReturnedBags, String.Empty)
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' These scripts are queued on every request, postbacks included, so the client widgets are
        ' set up again after each round trip.
        _genFun.RunScript(Me, "updateTimeProperty();", False)
        _genFun.RunScript(Me, "setPageNation();", True)
        _genFun.RunScript(Me, "dateload();", True)


        ' The issued list is bound only on the first request. On postbacks the repeater is rebuilt
        ' from view state, which keeps its rows for ItemCommand.
        If IsPostBack = False Then
            LoadData()
        End If
    End Sub

    Protected Sub LoadData()

        Dim dt As New DataTable
        dt = _bloodReturnBLL.GetIssuedRequests(Request("Pt_No"), Trim(CStr(Session("HoCode"))))

        rptBloodIssue.DataSource = dt
        rptBloodIssue.DataBind()

        _genFun.RunScript(Me, "setPageNation();", True)
    End Sub

    Protected Sub btnSearchReturnedBags_Click(sender As Object, e As EventArgs) Handles btnSearchReturnedBags.Click
        ' The request code is read from the posted form field whose name postEventArgumentID
        ' holds.
        Dim _brcode As String = Request.Form(postEventArgumentID)
        Dim dt As New DataTable
        dt = _bloodReturnBLL.GetReturnBags(Request("Pt_No"), _brcode, Session("HoCode").ToString)


        ' An empty string is an enumerable with no characters, so binding it in the Else branch
        ' clears any bag rows left from an earlier request.
        If dt.Rows.Count > 0 Then
            rptReturnedBags.DataSource = dt
            rptReturnedBags.DataBind()
        Else
            rptReturnedBags.DataSource = ""
            rptReturnedBags.DataBind()
        End If

    End Sub

    ''' <summary>
    ''' Each bag row must contain all four named controls. If FindControl returns Nothing, the
    ''' member access throws.
    ''' </summary>
    Sub DisableRptControlls()
        With rptReturnedBags
            For i As Integer = 0 To rptReturnedBags.Items.Count - 1
                DirectCast(.Items(i).FindControl("cmbBagCondition"), HtmlSelect).Attributes.Add("disabled", "disabled")
                DirectCast(.Items(i).FindControl("cmbBagStatus"), HtmlSelect).Attributes.Add("disabled", "disabled")
                DirectCast(.Items(i).FindControl("txtThawingTime"), HtmlInputText).Disabled = True
                DirectCast(.Items(i).FindControl("txtReturnRemarks"), TextBox).Enabled = False
            Next
        End With
    End Sub

    Protected Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim BloodReturnList As New List(Of BloodReturnDto)

        With rptReturnedBags
            ' Only checked rows are saved. When none are checked, an empty list is still passed to
            ' SaveBloodReturn.
            For i As Integer = 0 To rptReturnedBags.Items.Count - 1

                If DirectCast(.Items(i).FindControl("cbSelRerturnBags"), CheckBox).Checked = True Then
                    Dim BloodRtn As New BloodReturnDto

                    BloodRtn.BR_CODE = DirectCast(.Items(i).FindControl("hdBrCode"), HtmlInputHidden).Value
                    BloodRtn.BCSD_FINALBAGNO = DirectCast(.Items(i).FindControl("hdBagNo"), HtmlInputHidden).Value
                    BloodRtn.BRC_STATUS = DirectCast(.Items(i).FindControl("cmbBagCondition"), HtmlSelect).Value

                    ' Wastage is read only for condition "SC" and is 0 otherwise. Empty or
                    ' non-numeric text there is also taken as 0.
                    If DirectCast(.Items(i).FindControl("cmbBagCondition"), HtmlSelect).Value = "SC" Then
                        Double.TryParse(DirectCast(.Items(i).FindControl("txtWastageQty"), HtmlInputText).Value, BloodRtn.BRN_WASTAGEQTY)
                    Else
                        BloodRtn.BRN_WASTAGEQTY = 0
                    End If

                    BloodRtn.BRC_REMARKS = DirectCast(.Items(i).FindControl("txtReturnRemarks"), TextBox).Text

                    ' When the thawing box is blank, the hour and minute properties are left unset
                    ' on the DTO.
                    If DirectCast(.Items(i).FindControl("txtThawingTime"), HtmlInputText).Value <> "" Then
                        Dim strThawingTime As String = DirectCast(.Items(i).FindControl("txtThawingTime"), HtmlInputText).Value
                        Dim vHR As String = ""
                        Dim vMin As String = ""

                        If Len(strThawingTime) > 0 Then
                            ' The text is split at the first colon: "2:30" gives "2" and "30", and
                            ' "1:2:3" gives "1" and "2:3". Text without a colon leaves both parts
                            ' empty.
                            If strThawingTime.Contains(":") Then
                                vHR = Left(strThawingTime, strThawingTime.IndexOf(":"))
                                vMin = Right(strThawingTime, Len(strThawingTime) - strThawingTime.IndexOf(":") - 1)
                            End If
                        End If
                        BloodRtn.BRN_FFPTHAWINGHR = vHR
                        BloodRtn.BRN_FFPTHAWINGMIN = vMin
                    End If

                    Dim ReturnDate As Date
                    ' The dd/MM/yyyy format is the same one DateCheck writes.
                    _genFun.ConvertToDate(DirectCast(.Items(i).FindControl("txtReturnedDate"), HtmlInputText).Value, ReturnDate, "dd/MM/yyyy")
                    BloodRtn.BRD_RETURNDATE = ReturnDate

                    ' The edit date is the server's current day, with no time part.
                    BloodRtn.BRD_EDDATE = Date.Today
                    BloodRtn.MH_CODE = Session("HoCode").ToString
                    BloodRtn.US_CODE = Session("UserCode").ToString
                    BloodReturnList.Add(BloodRtn)
                End If
            Next
        End With

        ' Only a message is shown afterwards. The bag repeater is not rebound, so the rows keep
        ' their posted values.
        If _bloodReturnBLL.SaveBloodReturn(BloodReturnList) = True Then

            _genFun.RunScript(Me, "ShowError('Info','Data Successfully Saved');", True)
        Else
            _genFun.RunScript(Me, "ShowError('Error','Data Cannot Be Saved');", True)
        End If

    End Sub

    ''' <summary>
    ''' A DBNull defaults to today. InvariantCulture keeps "/" as the separator whatever the server
    ''' culture is.
    ''' </summary>
    Protected Function DateCheck(ByVal dateValue As Object) As String
        If IsDBNull(dateValue) = True Then
            Return DateTime.Now.Date.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        Else
            Return CDate(dateValue).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        End If
    End Function

    ''' <summary>
    ''' Mono's HtmlSelect drops the options that the page declares when it is data-bound, where .NET
    ''' Framework keeps them: each bag row's condition options are noted when the row is built and put
    ''' back after its binding.
    ''' </summary>
    Dim _conditionOptions As ListItem()

    ''' <summary>
    ''' ItemCreated fires for every item, headers included, but only rows holding cmbBagCondition
    ''' update the snapshot. It runs before ItemDataBound for the same row, so the options are
    ''' captured before binding can drop them.
    ''' </summary>
    Protected Sub rptReturnedBags_ItemCreated(sender As Object, e As RepeaterItemEventArgs) Handles rptReturnedBags.ItemCreated
        Dim condition As HtmlSelect = TryCast(e.Item.FindControl("cmbBagCondition"), HtmlSelect)
        If condition IsNot Nothing Then _conditionOptions = condition.Items.Cast(Of ListItem)().ToArray()
    End Sub

    Protected Sub rptReturnedBags_ItemDataBound(sender As Object, e As RepeaterItemEventArgs) Handles rptReturnedBags.ItemDataBound
        Dim condition As HtmlSelect = TryCast(e.Item.FindControl("cmbBagCondition"), HtmlSelect)
        ' Options are added only when the list is empty. Where the declared options survive
        ' binding, nothing is duplicated.
        If condition IsNot Nothing AndAlso condition.Items.Count = 0 Then condition.Items.AddRange(_conditionOptions)
    End Sub

    Protected Sub rptBloodIssue_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles rptBloodIssue.ItemCommand
        Dim _trRow As HtmlTableRow
        ' Every row's highlight is reset first, so only the chosen row stays highlighted.
        For Each row As RepeaterItem In rptBloodIssue.Items
            _trRow = DirectCast(row.FindControl("TrRow"), HtmlTableRow)
            _trRow.Style.Add("background-color", "rgba(243, 243, 243, 0.73)")
            _trRow.Style.Add("font-weight", "normal")
        Next

        If e.CommandName = "FILL" Then

            ' The FILL command argument carries the request code that btnSearchReturnedBags_Click
            ' reads from the form.
            Dim _brcode As String = CStr(e.CommandArgument)

            _trRow = DirectCast(e.Item.FindControl("TrRow"), HtmlTableRow)
            _trRow.Style.Add("background-color", "rgba(255, 214, 139, 0.91)")
            _trRow.Style.Add("font-weight", "bold")

            Dim dt As New DataTable
            ' This is the same lookup and clearing as btnSearchReturnedBags_Click, so a change to
            ' one should be made to both.
            dt = _bloodReturnBLL.GetReturnBags(Request("Pt_No"), _brcode, Session("HoCode").ToString)

            If dt.Rows.Count > 0 Then
                rptReturnedBags.DataSource = dt
                rptReturnedBags.DataBind()
            Else
                rptReturnedBags.DataSource = ""
                rptReturnedBags.DataBind()
            End If
        End If
    End Sub
End Class

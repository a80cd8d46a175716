Imports System.Text.RegularExpressions

''' <summary>
''' The page's three jobs over HTTP, against the site that run.sh serves, signed in at H01 as U01.
''' </summary>
Public Class PageTests
    ''' <summary>
    ''' Each test gets its own Browser and therefore its own session cookie.
    ''' </summary>
    Private ReadOnly _browser As New Browser

    ''' <summary>
    ''' Clears returns and signs in at H01 as U01. The sign-in redirects to the Blood Return page
    ''' for patient P1001, whose HTML is then in _browser.Html.
    ''' </summary>
    Public Sub New()
        Database.Execute("DELETE FROM bag_return")
        _browser.Open("SignIn.axd?HoCode=H01&UserCode=U01&ReturnUrl=" & Uri.EscapeDataString("/NS/BloodReturn.aspx?Pt_No=P1001"))
    End Sub

    ''' <summary>
    ''' Posts the form as a client-side postback would, with btnSearchReturnedBags as the event
    ''' target and the request code as the event argument.
    ''' </summary>
    Private Sub SearchBags(requestCode As String)
        _browser.Post(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnSearchReturnedBags"}, {"__EVENTARGUMENT", requestCode}})
    End Sub

    <Fact>
    Public Sub OpeningThePageListsThePatientsIssuedRequests()
        ' The page lists the issued requests BR001 and BR002 with a component text, a request date
        ' and a doctor from the sample data. BR003 and BR004 must not appear.
        Assert.Contains("value='BR001' />", _browser.Html)
        Assert.Contains("PRBC - 2", _browser.Html)
        Assert.Contains("05/01/2026", _browser.Html)
        Assert.Contains("Dr. Mehta", _browser.Html)
        Assert.Contains("value='BR002' />", _browser.Html)
        Assert.DoesNotContain("BR003", _browser.Html)
        Assert.DoesNotContain("BR004", _browser.Html)
    End Sub

    <Fact>
    Public Sub PickingARequestListsItsBags()
        ' BR001's bags are BAG0001 and BAG0002, and BAG0003 is not among them.
        SearchBags("BR001")
        Assert.Contains("value=""BAG0001""", _browser.Html)
        Assert.Contains("value=""BAG0002""", _browser.Html)
        Assert.DoesNotContain("BAG0003", _browser.Html)

        ' Posting Button1 of the second request row switches the bag list to that request's bags.
        _browser.Post(New Dictionary(Of String, String) From {{"rptBloodIssue$ctl02$Button1", ""}})
        Assert.Contains("value=""BAG0003""", _browser.Html)
        Assert.DoesNotContain("BAG0001", _browser.Html)
        ' The chosen row gets the 255, 214, 139 highlight, and the first row does not keep it.
        Assert.Matches("<tr id=""rptBloodIssue_ctl02_TrRow[^>]*255, 214, 139", _browser.Html)
        Assert.DoesNotMatch("<tr id=""rptBloodIssue_ctl01_TrRow[^>]*255, 214, 139", _browser.Html)
    End Sub

    <Fact>
    Public Sub SavingTickedBagsStoresThemAndSaysSo()
        SearchBags("BR001")
        ' Ticks only the first bag row. The check below expects "02:30" to be stored as 2 hours
        ' and 30 minutes, and "05/01/2026" as 5 January.
        _browser.Post(New Dictionary(Of String, String) From {
            {"rptReturnedBags$ctl01$cbSelRerturnBags", "on"}, {"rptReturnedBags$ctl01$cmbBagCondition", "SC"},
            {"rptReturnedBags$ctl01$txtWastageQty", "5"}, {"rptReturnedBags$ctl01$txtThawingTime", "02:30"},
            {"rptReturnedBags$ctl01$txtReturnedDate", "05/01/2026"}, {"rptReturnedBags$ctl01$txtReturnRemarks", "Leaking"},
            {"btnSave", "Save[Alt + S]"}})
        Assert.Contains("ShowError('Info','Data Successfully Saved');", _browser.Html)
        Assert.Equal("BR001|SC|5.00|2|30|Leaking|2026-01-05|H01|U01", Database.Scalar(
            "SELECT concat_ws('|', br_code, status, wastage_qty, thawing_hr, thawing_min, remarks, return_date, mh_code, us_code) FROM bag_return"))

        ' With no row ticked, the save is refused and the row count stays at one.
        _browser.Post(New Dictionary(Of String, String) From {{"btnSave", "Save[Alt + S]"}})
        Assert.Contains("ShowError('Error','Data Cannot Be Saved');", _browser.Html)
        Assert.Equal(1L, Database.Scalar("SELECT count(*) FROM bag_return"))

        ' Saves the second bag with an empty wastage box, which is stored as 0.00.
        _browser.Post(New Dictionary(Of String, String) From {
            {"rptReturnedBags$ctl02$cbSelRerturnBags", "on"}, {"rptReturnedBags$ctl02$cmbBagCondition", "SC"},
            {"rptReturnedBags$ctl02$txtWastageQty", ""}, {"rptReturnedBags$ctl02$txtReturnedDate", "05/01/2026"},
            {"btnSave", "Save[Alt + S]"}})
        Assert.Contains("ShowError('Info','Data Successfully Saved');", _browser.Html)
        Assert.Equal("0.00", Database.Scalar("SELECT wastage_qty::text FROM bag_return WHERE bag_no = 'BAG0002'"))
    End Sub
End Class

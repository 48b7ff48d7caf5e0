Imports System.Text.RegularExpressions
Imports Xunit

<Collection("site")>
Public Class SettingsTests
    Private ReadOnly site As Site

    Public Sub New(ByVal site As Site)
        Me.site = site
        site.Reset()
    End Sub

    Private Function Click(ByVal page As String, ByVal changes As Dictionary(Of String, String), Optional ByVal target As String = "") As String
        ' Posts back with an empty argument. Target names an auto-posting checkbox, or is "" when
        ' a button's name and value in changes mark the click. A Nothing value removes that field,
        ' which is how an unticked box is posted.
        Return Site.Text(site.PostBack("Settings.aspx", page, target, "", changes))
    End Function

    Private Shared Function Status(ByVal page As String, ByVal label As String) As String
        ' The text inside the element with this id, up to its first child tag, or "" when there is
        ' none.
        Return Regex.Match(page, "id=""" & label & """[^>]*>([^<]*)<").Groups(1).Value
    End Function

    <Fact>
    Public Sub ShowsTheStoredSettingsAndFiveSeatsForAKeyThatFailsTheCheck()
        Dim page = site.Page("Settings.aspx")
        Assert.Equal("", Site.Fields(page)("txtLicenseKey"))
        Assert.Equal("5 Seats", Status(page, "lblLicenseStatus"))

        ' Settings are written straight to the database and the page is reloaded, to show that
        ' they are read back.
        site.Sql("update _Settings set LicenseKey = 'AB1CD-EF2GH-1JKLM-NOPQR-STUVW', HDValue = 75, RAMValue = 512, SoftYes = 0;")
        page = site.Page("Settings.aspx")
        Dim form = Site.Fields(page)
        Assert.Equal("AB1CD-EF2GH-1JKLM-NOPQR-STUVW", form("txtLicenseKey"))
        Assert.Equal("75", form("txtHDLevel"))
        Assert.Equal("512", form("txtRamThreshold"))
        ' HDAlert is left as Reset made it, so its box stays ticked; SoftYes = 0 unticks
        ' chkSoftYes.
        Assert.True(form.ContainsKey("chkHDAlerts"))
        Assert.False(form.ContainsKey("chkSoftYes"))
        Assert.Equal("5 Seats", Status(page, "lblLicenseStatus"))
    End Sub

    <Fact>
    Public Sub AlertCheckBoxesStoreAtOnceAndShowOrHideTheirDetail()
        Dim page = site.Page("Settings.aspx")
        ' Removing the key unticks the box, and targeting it runs its change without pressing
        ' Save.
        page = Click(page, New Dictionary(Of String, String) From {{"chkHDAlerts", Nothing}}, "chkHDAlerts")
        ' Unticking drops the detail div from the markup, rather than hiding it.
        Assert.DoesNotContain("id=""divHDAlerts""", page)
        page = Click(page, New Dictionary(Of String, String) From {{"chkRamAlerts", Nothing}}, "chkRamAlerts")
        Assert.DoesNotContain("id=""divRamWarning""", page)
        page = Click(page, New Dictionary(Of String, String) From {{"chkSoftYes", Nothing}}, "chkSoftYes")
        Assert.DoesNotContain("id=""divSoftYes""", page)
        ' Each untick is already stored; HDValue keeps the 80.0 that Reset leaves, and sqlite3
        ' joins the columns with "|".
        Assert.Equal("0|80.0|0|0", site.Sql("select HDAlert, HDValue, RAMAlert, SoftYes from _Settings;"))

        page = Click(page, New Dictionary(Of String, String) From {{"chkHDAlerts", "on"}}, "chkHDAlerts")
        Assert.Contains("id=""divHDAlerts""", page)
        Assert.Equal("1", site.Sql("select HDAlert from _Settings;"))
    End Sub

    <Fact>
    Public Sub AddAndRemoveFlaggedSoftware()
        Dim page = site.Page("Settings.aspx")
        page = Click(page, New Dictionary(Of String, String) From {{"txtSoftYes", "Steam"}, {"btnAddSoftYes", "Add"}})
        page = Click(page, New Dictionary(Of String, String) From {{"txtSoftYes", "Office"}, {"btnAddSoftYes", "Add"}})
        ' An empty name adds nothing, so only two rows follow.
        page = Click(page, New Dictionary(Of String, String) From {{"txtSoftYes", ""}, {"btnAddSoftYes", "Add"}})
        ' Cells lists the header texts first, then the rows' texts.
        Assert.Equal({"Remove Entry", "SoftwareName", "Steam", "Office"}, Site.Cells(page, "gridSoftYes"))
        Assert.Equal("Steam|1" & vbLf & "Office|1", site.Sql("select * from SoftwareAlerts;"))

        ' Delete$0 removes the first row, Steam, from both the grid and the table.
        page = Site.Text(site.PostBack("Settings.aspx", page, "gridSoftYes", "Delete$0"))
        Assert.Equal({"Remove Entry", "SoftwareName", "Office"}, Site.Cells(page, "gridSoftYes"))
        Assert.Equal("Office|1", site.Sql("select * from SoftwareAlerts;"))
    End Sub

    <Fact>
    Public Sub SaveSettingsStoresTheKeyAndThresholds()
        Dim page = site.Page("Settings.aspx")
        page = Click(page, New Dictionary(Of String, String) From {
            {"txtLicenseKey", "KEY-1"}, {"txtHDLevel", "90"}, {"txtRamThreshold", "2048"}, {"btnSave", "Save Settings"}})
        Assert.Equal("Setting saved sucessfully!", Status(page, "lblStatus"))
        ' sqlite3 prints 90.0 and 2048.0, so the thresholds are stored as reals, while the page
        ' shows "90".
        Assert.Equal("KEY-1|90.0|2048.0", site.Sql("select LicenseKey, HDValue, RAMValue from _Settings;"))
        Assert.Equal("90", Site.Fields(page)("txtHDLevel"))
    End Sub

    <Fact>
    Public Sub CancelReloadsTheSettings()
        Dim page = site.Page("Settings.aspx")
        ' Cancel is posted together with a changed HD level, to show that the typed value is
        ' thrown away.
        Dim cancel = site.PostBack("Settings.aspx", page, "", "", New Dictionary(Of String, String) From {{"txtHDLevel", "1"}, {"btnCancel", "Cancel"}})
        Assert.Equal("/Settings.aspx", Site.Redirect(cancel))
        Assert.Equal("80.0", site.Sql("select HDValue from _Settings;"))
    End Sub
End Class

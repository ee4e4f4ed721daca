''' <summary>Runs RptDI0727_Out as the example runs it, on a database made from the shipped schema. The report
''' reads the program's globals, so all tests stay in this one class and do not run in parallel.</summary>
Public Class RptDI0727_OutTests
    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test starts from a freshly built
    ''' database and globals.
    ''' </summary>
    Public Sub New()
        Program.subInit(Path.GetTempFileName())
    End Sub

    Private Function fncRun() As RptDI0727_Out
        Dim rpt As New RptDI0727_Out()
        rpt.Run()
        Return rpt
    End Function

    <Fact>
    Public Sub New_BindsTheLayoutsSectionsAndControls()
        Dim rpt As New RptDI0727_Out()
        ' The expected order is the section order in the layout file.
        Assert.Equal({"ReportHeader", "PageHeader", "GrpHead", "Detail", "GroupFooter1", "PageFooter", "ReportFooter"}, rpt.Sections.Keys)
        Assert.Equal(37, rpt.Sections.Values.Sum(Function(s) s.Controls.Count))
    End Sub

    <Fact>
    Public Sub Run_PrintsEachStoresFormattedLinesBetweenGroupHeaderAndFooter()
        Dim rpt As New RptDI0727_Out()
        ' The row count is taken at construction, so a row added later is not printed.
        gdtbMain.Rows.Add(2, "B-02", 4901234567894L, 1, 120, 120)
        rpt.Run()
        Const strHead = " 店舗CD 店舗名 棚番号 個数 商品名 定価計 定価 備考 JANコード"
        ' Skip(2) drops the report header and page header lines. Amounts get thousands separators,
        ' A-02 has no name because its JAN is not in SYOHN, and the final "" and "合計" are the page
        ' footer and report footer.
        Assert.Equal({"店舗 1 本店" & strHead, "A-01 240 ボールペン 4901234567894 2 120", "A-02 15,000  4901234567900 10 1,500", "店舗計",
                      "店舗 2 駅前店" & strHead, "B-01 120 ボールペン黒 4901234567894 1 120", "店舗計",
                      "店舗 9 店舗未登録" & strHead, "C-01 8,940 電卓 4901234567917 3 2,980", "店舗計", "", "合計"}, rpt.Document.Lines.Skip(2))
    End Sub

    <Fact>
    Public Sub Run_WithNoRows_PrintsNoGroupOrDetailLine()
        gdtbMain.Rows.Clear()
        Dim rpt = fncRun()
        ' With no rows, no group header, detail or group footer is printed, leaving only the page
        ' footer and report footer.
        Assert.Equal({"", "合計"}, rpt.Document.Lines.Skip(2))
        Assert.Empty(rpt.Document.Bookmarks)
    End Sub

    <Fact>
    Public Sub Bookmarks_NameStoreShelfAndProduct_FromStoreTableMessage87AndProductMaster()
        ' Each bookmark joins store, shelf and product with backslashes; A-02 ends after its code
        ' because no product name was found.
        Assert.Equal({"(店舗：1)本店\(棚番号：A-01)\(商品：4901234567894)ボールペン",
                      "(店舗：1)本店\(棚番号：A-02)\(商品：4901234567900)",
                      "(店舗：2)駅前店\(棚番号：B-01)\(商品：4901234567894)ボールペン黒",
                      "(店舗：9)店舗未登録\(棚番号：C-01)\(商品：4901234567917)電卓"}, fncRun().Document.Bookmarks)
    End Sub

    <Fact>
    Public Sub StoreName_KeepsTheEarlierValue_WhenMessage87CannotBeRead()
        ' With no message left, store 9 keeps the name set for the previous group, 駅前店.
        gobjCommDB.fncScalar("DELETE FROM MSG")
        Assert.StartsWith("(店舗：9)駅前店\", fncRun().Document.Bookmarks(3))
    End Sub

    <Fact>
    Public Sub PageHeader_ShowsTitleProgramVersionSequenceAndPrintTime()
        ' Lines(1) is the page header; its 0 is the SEQ set in subInit.
        Assert.Matches("^頁 DI0727 1\.0\.0 0 店舗別定価リスト PGM VER SEQ 印字日時 : \d{4}年\d\d月\d\d日 \d\d:\d\d:\d\d$", fncRun().Document.Lines(1))
    End Sub

    <Theory>
    <InlineData(0, 7.5F, True)>
    <InlineData(1, 6.8F, False)>
    Public Sub TotalPage_MovesTheLabelAndHidesThePageNumber(ByVal intTotalPage As Integer, ByVal sngLeft As Single, ByVal blnPageShown As Boolean)
        ' A value of 0 gives Left 7.5, a visible page number and SummaryRunning None; 1 gives 6.8,
        ' hidden controls and All.
        gintIniTotalPage = intTotalPage
        With fncRun().PageHeader
            Assert.Equal(sngLeft, .Controls(0).Left)
            Assert.Equal(If(blnPageShown, SummaryRunning.None, SummaryRunning.All), CType(.Controls(2), TextBox).SummaryRunning)
            Assert.Equal(blnPageShown, .Controls(1).Visible)
            Assert.Equal(blnPageShown, .Controls(3).Visible)
        End With
    End Sub

    <Fact>
    Public Sub Progress_ShowsTheRowsFetchedOverTheRowCount()
        Dim sw As New StringWriter()
        ' Capturing console output collects one progress line per fetched row, over the four rows
        ' of gdtbMain.
        Console.SetOut(sw)
        fncRun()
        Assert.Equal({"1/4", "2/4", "3/4", "4/4"}, sw.ToString().Split(Environment.NewLine, StringSplitOptions.RemoveEmptyEntries))
    End Sub
End Class

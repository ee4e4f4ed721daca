''' <summary>The example start: does the host program's part (database, data and settings), runs the report and
''' prints the document's lines and then its bookmarks.</summary>
Public Module Program
    Public Sub Main(ByVal args As String())
        ' The first argument names the database file, otherwise a new temporary file is used;
        ' subInit fills the globals before the report is built, and the tests show the report
        ' takes its row count at construction.
        subInit(If(args.Length > 0, args(0), Path.GetTempFileName()))
        Dim rpt As New RptDI0727_Out()
        rpt.Run()
        Console.WriteLine("--- 印字 ---")
        ' Each entry is the visible text of one printed section, in print order, so a section with
        ' nothing visible still gives an empty line.
        rpt.Document.Lines.ForEach(AddressOf Console.WriteLine)
        Console.WriteLine("--- しおり ---")
        rpt.Document.Bookmarks.ForEach(AddressOf Console.WriteLine)
    End Sub

    ''' <summary>Creates the database at strDb from the shipped schema and sets the globals as the program's form does.</summary>
    Public Sub subInit(ByVal strDb As String)
        ' File.Delete does not throw for a missing file, and removing the file lets the schema
        ' script start on an empty database.
        File.Delete(strDb)
        gobjCommDB = New clsCommDB("Data Source=" & strDb)
        ' The whole schema script goes through one fncScalar call, and its scalar result is
        ' discarded.
        gobjCommDB.fncScalar(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "DI0727.sql")))
        ' The tests show message 87 becomes the store name for store 9, which has no row in
        ' gdtbTenpo.
        gobjCommDB.fncScalar("INSERT INTO MSG VALUES (@P0, @P1)", 87, "店舗未登録")
        ' The same JAN gets a different name per store, so store 2 prints ボールペン黒. JAN
        ' 4901234567900 is not inserted, so shelf A-02 prints no product name.
        gobjCommDB.fncScalar("INSERT INTO SYOHN VALUES (1, 1, @P0, @P1), (1, 2, @P0, @P2)", 4901234567894L, "ボールペン", "ボールペン黒")
        gobjCommDB.fncScalar("INSERT INTO SYOHN VALUES (1, 9, @P0, @P1)", 4901234567917L, "電卓")

        gdtbTenpo = New DataTable()
        gdtbTenpo.PrimaryKey = {gdtbTenpo.Columns.Add("TENPO", GetType(Integer))}
        gdtbTenpo.Columns.Add("NM")
        gdtbTenpo.Rows.Add(1, "本店")
        gdtbTenpo.Rows.Add(2, "駅前店")

        gdtbMain = New DataTable()
        gdtbMain.Columns.Add("TENPO", GetType(Integer))
        gdtbMain.Columns.Add("TANA")
        For Each strCol In {"JAN", "KOSU", "DKIN", "DKEI"}
            gdtbMain.Columns.Add(strCol, GetType(Long))
        Next
        ' DKEI is KOSU times DKIN, for example 2 × 120 = 240 and 10 × 1500 = 15000.
        gdtbMain.Rows.Add(1, "A-01", 4901234567894L, 2, 120, 240)
        gdtbMain.Rows.Add(1, "A-02", 4901234567900L, 10, 1500, 15000)
        gdtbMain.Rows.Add(2, "B-01", 4901234567894L, 1, 120, 120)
        gdtbMain.Rows.Add(9, "C-01", 4901234567917L, 3, 2980, 8940)

        ' The tests show that 1 hides the page number and places the page header's first control
        ' at 6.8.
        gintIniTotalPage = 1
        gintIni会社 = 1
        gHeaderTitle = "店舗別定価リスト"
        gstrPGMID = "DI0727"
        gstrVER = "1.0.0"
        ' This value is printed as the SEQ in the page header.
        gobjCommDB.mintPrintSEQ_999 = 0
        ' ReDim with 1 makes indices 0 and 1, and only index 1 is filled, matching the globals'
        ' subscript-from-1 rule.
        ReDim gudt帳票ヘッダー項目Data(1)
        With gudt帳票ヘッダー項目Data(1)
            .mstrHeaderNm1 = "棚番号"
            .mstrHeaderNm2 = "JANコード"
            .mstrHeaderNm3 = "商品名"
            .mstrHeaderNm4 = "個数"
            .mstrHeaderNm5 = "定価"
            .mstrHeaderNm6 = "定価計"
            .mstrHeaderNm7 = "備考"
        End With
    End Sub
End Module

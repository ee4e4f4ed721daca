' Builds a store, shelf and product listing with ActiveReports in unbound mode, reading rows from
' the shared table gdtbMain. DataInitialize runs first: it sets up the page header, fills the
' group header captions, defines the unbound fields and sets the fixed title, program, sequence
' and print-time values. FetchData then fires once per row. It copies the row at index mintI into
' the fields, looks up the store name in gdtbTenpo and the product name through gobjSyohn, and
' advances the progress bar. It reports EOF once mintI passes the row count taken when the report
' was built. Detail_Format adds a nested bookmark for each printed detail row.
Imports Microsoft.VisualBasic
Imports System
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

''' <summary>
''' Fields are initialised when the report object is created, so gdtbMain must already hold its rows
''' by then; rows added afterwards are not counted in mintDitailMax and are never fetched.
''' </summary>
Public Class RptDI0727_Out
    Inherits ActiveReport

    '添え字用
    Private mintI As Integer = 0
    '印字した明細数
    Private mintDetailCount As Integer = 1
    '行数
    Private mintGyo As Integer
    'データ数
    Private mintDataMax As Integer
    '明細行数
    Private mintDitailMax As Integer = gdtbMain.Rows.Count
    '最大ページ数
    Private mintMaxPage As Integer
    'ページ数
    Private mintPage As Integer
    '1行印字フラグ
    Private mbln1LinePrint As Boolean
    '初期処理用フラグ
    Private mintInitFlag As Integer
    '出力順用
    Private mintSeq As Integer

#Region " ActiveReports デザイナで生成されたコード "

	Public Sub New()
		MyBase.New()

		'この呼び出しは、ActiveReports デザイナで必要です。
		InitializeReport()

        mintGyo = 0         'gintIniGYO

	End Sub

	Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
	Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
	Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader = Nothing
	''' <summary>
	''' Declared WithEvents so that Detail_Format can attach through its Handles clause once
	''' InitializeReport assigns the section.
	''' </summary>
	Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
	Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter = Nothing
	Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
	Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing

    Private Label As DataDynamics.ActiveReports.Label
    Private Label2 As DataDynamics.ActiveReports.Label
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
	Private TextBox3 As DataDynamics.ActiveReports.TextBox
	Private TextBox4 As DataDynamics.ActiveReports.TextBox
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Label8 As DataDynamics.ActiveReports.Label
    Private Label9 As DataDynamics.ActiveReports.Label
    Private Label10 As DataDynamics.ActiveReports.Label
    Private TextBox5 As DataDynamics.ActiveReports.TextBox
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
    Private lblTENPOCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    Private lblH20 As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private txtH01 As DataDynamics.ActiveReports.TextBox
    Private txtH04 As DataDynamics.ActiveReports.TextBox
    Private txtH03 As DataDynamics.ActiveReports.TextBox
    Private txtH06 As DataDynamics.ActiveReports.TextBox
    Private txtH05 As DataDynamics.ActiveReports.TextBox
    Private txtH07 As DataDynamics.ActiveReports.TextBox
    Private txtH02 As DataDynamics.ActiveReports.TextBox
    Private txtTANA As DataDynamics.ActiveReports.TextBox
    Private txtDKEI As DataDynamics.ActiveReports.TextBox
    Private txtNM As DataDynamics.ActiveReports.TextBox
    Private txtJAN As DataDynamics.ActiveReports.TextBox
    Private txtKOSU As DataDynamics.ActiveReports.TextBox
    Private txtDKIN As DataDynamics.ActiveReports.TextBox
    Private TextBox6 As DataDynamics.ActiveReports.TextBox
    Private TextBox7 As DataDynamics.ActiveReports.TextBox
    Private Label3 As DataDynamics.ActiveReports.Label
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    'メモ：以下のプロシージャはデザイナで必要です
    'デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Public Sub InitializeReport()
        ' The layout comes from the embedded rpx resource; the section names and control indexes
        ' below must match its contents. Reordering controls in the layout would bind these fields
        ' to the wrong control or fail the CType cast.
        Me.LoadLayout(Me.GetType(), "DI0727.RptDI0727_Out.rpx")
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        Me.Label = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.Label)
        Me.Label2 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.TextBox2 = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.TextBox3 = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.TextBox4 = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.Label7 = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.Label8 = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.Label)
        Me.Label9 = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Label10 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.TextBox5 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.Line1 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblTENPOCD = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblTENPONM = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.txtH01 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtH04 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtH03 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtH06 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtH05 = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtH07 = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtH02 = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtTANA = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtDKEI = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtNM = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtDKIN = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.TextBox6 = CType(Me.GroupFooter1.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.TextBox7 = CType(Me.GroupFooter1.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.Label3 = CType(Me.GroupFooter1.Controls(2), DataDynamics.ActiveReports.Label)
        Me.TextBox = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.Label)

	End Sub

#End Region

    ''' <summary>
    ''' DataInitialize fires once per run, before the first FetchData, so the fields and counters
    ''' must be prepared here.
    ''' </summary>
    Private Sub RptDI0727_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        '明細部の行ごとの色変わり
        Me.Detail.BackColor = System.Drawing.Color.Empty

        'ページヘッダーラベル設定
        If gintIniTotalPage = 1 Then                                            'TotalPage出力有無の初期値
            ' With total-page output enabled, the separate page number and its label are hidden,
            ' and the total-page box becomes a running summary over the whole report.
            Me.Label.Left = 6.8F
            Me.txtTotalPage.SummaryRunning = SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label2.Visible = False
        End If

        ' The group header captions are filled here, once, because the same text is used for every
        ' group.
        sub検索条件設定処理()
        subヘッダー項目設定処理()

        If gintIni下代表示 = 0 Then                                             '下代表示
        Else
        End If

        'フィールドの定義
        Fields.Add("PGMID")
        ' Unbound fields must exist before FetchData assigns them; every name used there or below
        ' must be spelled exactly as added here.
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")
        Fields.Add("TITLE")
        Fields.Add("MT0403_SEQ")
        Fields.Add("TENPOCD")
        Fields.Add("TENPONM")
        Fields.Add("TANA")
        Fields.Add("JAN")
        Fields.Add("NM")
        Fields.Add("KOSU")
        Fields.Add("DKIN")
        Fields.Add("DKEI")
        Fields.Add("TENPO")                             '店舗

        ' These counters are reset on each run; mintI is not reset here.
        mintDetailCount = 0
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        ' These values are set once and never touched by FetchData, so every page carries the same
        ' title, program, sequence and print time.
        Fields("TITLE").Value = gHeaderTitle
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' The "#######0" format prints at least one digit with no separators, so a sequence value
        ' of 0 prints as "0".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        '進捗バー設定
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub

    'データバインドを開始した時に発生

    Private Sub RptDI0727_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        Dim drwRow As DataRow
        Dim drwTenpo As DataRow
		Dim key(0) As Object

		' Valid indexes run from 0 to mintDitailMax - 1. With an empty table, 0 > -1 holds on the
		' first call, so the report ends with no detail rows.
		If mintI > mintDitailMax - 1 Then
			eArgs.EOF = True
			Exit Sub
		End If
		'=== データ取得 ===
		drwRow = gdtbMain.Rows(mintI)

        '店舗
        Me.Fields("TENPOCD").Value = Format(drwRow.Item("TENPO"), "####0")
        ' TENPOCD and TENPO get the same text. "####0" drops leading zeros and adds no separators,
        ' so a store value of 12 prints as "12".
        Me.Fields("TENPO").Value = Format(drwRow.Item("TENPO"), "####0")
        '****************************************************************************************************
        ' 現在の店舗コードにより、店舗（名称）を取得　
        '****************************************************************************************************
        key(0) = CType(drwRow.Item("TENPO"), Integer)
        drwTenpo = gdtbTenpo.Rows.Find(key)
        If drwTenpo Is Nothing Then
            With gobjCommDB
                ' If the lookup fails and the message call returns False, TENPONM is not assigned
                ' for this row and keeps the value from the previous fetch.
                If .FncGET_MSG(87, 87) Then Me.Fields("TENPONM").Value = .mstrMsg_1
            End With
        Else
            Me.Fields("TENPONM").Value = drwTenpo.Item("NM")
        End If
        '棚番号
        Me.Fields("TANA").Value = drwRow.Item("TANA")
        'JANコード
        Me.Fields("JAN").Value = Format(CType(drwRow.Item("JAN"), Long), "############0")
        '商品名称
        With gobjSyohn
            ' gobjSyohn is a shared object. Company, store and code must all be set before
            ' fncSyohn_Check, which decides whether mstrSyohn_Name is taken or the name is left
            ' blank.
            .mintKaisya = gintIni会社
            .mintTenpo = CType(drwRow.Item("TENPO"), Integer)
            .mlngCd = CType(drwRow.Item("JAN"), Long)
            If gobjSyohn.fncSyohn_Check() Then
                Me.Fields("NM").Value = .mstrSyohn_Name
            Else
                Me.Fields("NM").Value = ""
            End If
        End With
        '個数
        Me.Fields("KOSU").Value = Format(drwRow.Item("KOSU"), "###,##0")
        '定価
        Me.Fields("DKIN").Value = Format(drwRow.Item("DKIN"), "###,##0")
        '定価計
        Me.Fields("DKEI").Value = Format(drwRow.Item("DKEI"), "###,##0")

        ' The index advances only after every field has been filled from this row, so the next
        ' call reads the next row and the EOF test above sees the updated count.
        mintI += 1

        ' Slot 1 holds the current position, and slot 0 holds the maximum set in DataInitialize;
        ' for example, after the fifth of 20 rows the bar is at 5 of 20.
        gcntFP.mcntFPintPbar(1) = mintI

        '進捗バー処理 
        gcntFP.cntsubFP_Disp(6)

		' Setting EOF to False tells the report that this call supplied a row to print.
		eArgs.EOF = False
		'****************************************************************************************************
    End Sub


    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
		' When Format fires, the controls hold the current row's values. The backslashes split the
		' bookmark into nested levels: store and name, then shelf, then product code and name.
		Me.Detail.AddBookmark("(店舗：" & lblTENPOCD.Text & ")" & lblTENPONM.Text & "\(棚番号：" & txtTANA.Text & ")\(商品：" & txtJAN.Text & ")" & txtNM.Text)
		mintDetailCount += 1
    End Sub

    ''' <summary>
    ''' Only element 1 of the header data is used; its seven names go into the group header text
    ''' boxes.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()
        txtH01.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm1
        txtH02.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm2
        txtH03.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm3
        txtH04.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm4
        txtH05.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm5
        txtH06.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm6
        txtH07.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm7

    End Sub

    Private Sub sub検索条件設定処理()
    End Sub
End Class

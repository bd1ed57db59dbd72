Imports Xunit
Imports Frm集計明細

''' <summary>The aggregation engine's measures and filters, set as the program's passes set them, on the test data.</summary>
Public Class EngineTests

    Public Sub New()
        JobTests.Load()
    End Sub

    ''' <summary>One pass: 品番 grouped, the given measures and details, then the caller's filters.</summary>
    Private Shared Function Pass(measures As Integer(), details As Integer(), filters As Action(Of mFrm集計明細), ParamArray cols As String()) As String()
        Dim db As New clsCommDB.mclsCommDB With {.mstrPATH = AppDomain.CurrentDomain.BaseDirectory}
        db.pfc共通開始(Nothing)
        db.pfcDBOpen()
        Dim f As New mFrm集計明細 With {.gcnnMate = db.mcnnMate}
        f.subPara_new()
        f.gblnFrmDisp = True
        f.gPara基本(26).intGroup = 0
        For Each m In measures
            f.gPara取得(m).blnGetFlag = True
        Next
        For Each d In details
            f.gPara明細(d).blnGetFlag = True
        Next
        filters(f)
        f.ShowDialog()
        db.mcnnMate.Close()
        Return f.gudtOutTable_1.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("GHINBAN")).Trim & ":" & String.Join(",", cols.Select(Function(c) c & "=" & CDec(r(c)).ToString("0")))).ToArray
    End Function

    Private Shared Sub Dates(f As mFrm集計明細, from As Long, [to] As Long)
        f.gPara基本(1).blnWhereFlag = True
        f.gPara基本(1).lngFrom = from
        f.gPara基本(1).lngTo = [to]
    End Sub

    <Fact>
    Public Sub Sales_and_markdown_are_filtered_by_date_store_department_品番_and_店頭投入日()
        Assert.Equal({"B001:URIALL_KOSU=1,URIALL_URKEI=4000,URI_N_UNEBIK=-1000", "T001:URIALL_KOSU=3,URIALL_URKEI=2800,URI_N_UNEBIK=-200", "T002:URIALL_KOSU=1,URIALL_URKEI=2000,URI_N_UNEBIK=0"},
                     Pass({51, 25}, {1, 4, 11}, Sub(f) Dates(f, 20261209, 20261209), "URIALL_KOSU", "URIALL_URKEI", "URI_N_UNEBIK"))
        ' a store list, a store range
        Assert.Equal({"T001:URIALL_KOSU=1"}, Pass({51}, {1}, Sub(f)
                                                                 Dates(f, 20261209, 20261209)
                                                                 f.mblnTenpoFree = True
                                                                 f.mudtTENPO_SET = {2}
                                                                 f.mintTENPO_Free_MAX = 1
                                                             End Sub, "URIALL_KOSU"))
        Assert.Equal({"B001:URIALL_KOSU=2"}, Pass({51}, {1}, Sub(f)
                                                                 f.gPara基本(3).blnWhereFlag = True
                                                                 f.gPara基本(3).lngFrom = 3
                                                                 f.gPara基本(3).lngTo = 3
                                                             End Sub, "URIALL_KOSU"))
        ' a department list, a 品番 range of strings, a 店頭投入日 range
        Assert.Equal({"B001:URIALL_KOSU=3"}, Pass({51}, {1}, Sub(f)
                                                                 f.mblnBumonFree = True
                                                                 f.mudtBUMON_SET = {20}
                                                                 f.mintBUMON_Free_MAX = 1
                                                             End Sub, "URIALL_KOSU"))
        Assert.Equal({"T002:URIALL_KOSU=3"}, Pass({51}, {1}, Sub(f)
                                                                 f.gPara基本(26).blnWhereFlag = True
                                                                 f.gstrHINBANFrom = "T002"
                                                                 f.gstrHINBANTo = "T003"
                                                             End Sub, "URIALL_KOSU"))
        Assert.Equal({"T002:URIALL_KOSU=3"}, Pass({51}, {1}, Sub(f)
                                                                 f.gPara基本(35).blnWhereFlag = True
                                                                 f.gPara基本(35).lngFrom = 20261105
                                                                 f.gPara基本(35).lngTo = 20261231
                                                             End Sub, "URIALL_KOSU"))
    End Sub

    <Fact>
    Public Sub Purchases_returns_transfers_and_corrections_keep_their_signs()
        Assert.Equal({"B001:SIR_KOSU=15,SIR_H_KOSU=0,SIRALL_KOSU=15,IDOALL_KOSU=0,ZAI_R_KOSU=0",
                      "T001:SIR_KOSU=50,SIR_H_KOSU=-2,SIRALL_KOSU=48,IDOALL_KOSU=0,ZAI_R_KOSU=-1",
                      "T002:SIR_KOSU=10,SIR_H_KOSU=0,SIRALL_KOSU=10,IDOALL_KOSU=0,ZAI_R_KOSU=0",
                      "T003:SIR_KOSU=5,SIR_H_KOSU=0,SIRALL_KOSU=5,IDOALL_KOSU=0,ZAI_R_KOSU=0"},
                     Pass({14, 15, 53, 54, 3}, {1}, Sub(f) Dates(f, 0, 20261209), "SIR_KOSU", "SIR_H_KOSU", "SIRALL_KOSU", "IDOALL_KOSU", "ZAI_R_KOSU"))
        ' per store the transfer shows on both sides
        Assert.Equal({"T001:IDOALL_KOSU=-3"}, Pass({54}, {1}, Sub(f)
                                                                  Dates(f, 20261125, 20261125)
                                                                  f.gPara基本(3).blnWhereFlag = True
                                                                  f.gPara基本(3).lngFrom = 1
                                                                  f.gPara基本(3).lngTo = 1
                                                              End Sub, "IDOALL_KOSU"))
    End Sub

    ''' <summary>The stock pass as the program sets it: the signed sum of stock, slips and sales up to the date.</summary>
    Private Shared Sub Stock(f As mFrm集計明細)
        For Each m In {1, 7, 8, 9, 10, 12}
            f.gPara取得(m).blnGetFlag = True
            f.gPara取得(m).intTotal41 = 1
        Next
        f.gPara取得(11).blnGetFlag = True
        f.gPara取得(11).intTotal41 = -1
        f.gPara基本(1).lngFrom = 20261209
        f.gPara基本(1).lngTo = 20261209
    End Sub

    <Fact>
    Public Sub Stock_as_of_the_date_and_the_terminal_list_restrict_as_the_program_sets_them()
        Assert.Equal({"B001:TOT1_KOSU=12", "T001:TOT1_KOSU=36", "T002:TOT1_KOSU=12", "T003:TOT1_KOSU=5"}, Pass({41}, {1}, AddressOf Stock, "TOT1_KOSU"))
        Ui.Sql("INSERT INTO tanakan VALUES (1, 1, 1, '4900000000031')")
        Assert.Equal({"T002:TOT1_KOSU=12"}, Pass({41}, {1}, Sub(f)
                                                                Stock(f)
                                                                f.gblnTanaJanFlag = True
                                                            End Sub, "TOT1_KOSU"))
    End Sub

    <Fact>
    Public Sub F3_cancels_a_pass()
        Using cn As New Npgsql.NpgsqlConnection(Ui.Db)
            cn.Open()
            Dim tr = cn.BeginTransaction()
            Using cmd As New Npgsql.NpgsqlCommand("LOCK TABLE urtzm IN ACCESS EXCLUSIVE MODE", cn, tr)
                cmd.ExecuteNonQuery()
            End Using
            Dim cancelled As Boolean
            Dim t As New Timer With {.Interval = 500}
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   Dim f = Application.OpenForms.OfType(Of mFrm集計明細).Single
                                   Ui.Key(f, Keys.F3)
                                   tr.Rollback()
                               End Sub
            t.Start()
            Dim rows = Pass({51}, {1}, Sub(f) AddHandler f.FormClosed, Sub() cancelled = f.gblnCancel, "URIALL_KOSU")
            Assert.True(cancelled)
            Assert.Empty(rows)
        End Using
    End Sub

End Class

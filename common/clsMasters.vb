Option Strict Off
Option Explicit On

Imports System.Data.OracleClient

' マスター関係クラス。各クラスは呼び出し元から接続(mcnnMate)と共通DB(mobjcommDB)を受け取る。

Namespace clsTENPO
    ''' <summary>店マスター</summary>
    Public Class mclsTENPO
        ''' <summary>
        ''' Connection supplied by the caller and never opened or closed here;
        ''' OracleDataAdapter.Fill opens a closed connection only for the duration of the fill and
        ''' leaves an open one open.
        ''' </summary>
        Public mcnnMate As OracleConnection
        ''' <summary>
        ''' Used only in the Catch path to write the exception to the error log.
        ''' </summary>
        Public mobjcommDB As clsCommDB.mclsCommDB
        ''' <summary>
        ''' Company code bound to :KAISYA; set it before calling, otherwise the Integer default 0 is
        ''' used as the filter.
        ''' </summary>
        Public mintKAISYA As Integer

        ''' <summary>店コード intFrom～intTo の CD(店コード)・BUKACD(店種別) を dtb へ追加する。</summary>
        Public Function FncBUKA_DataTable_Get(ByVal dtb As DataTable, ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            ' Any exception (connection, SQL, or a column type clash with columns dtb already has)
            ' is logged and turned into False, so False means the query failed, not that the range
            ' was empty.
            Try
                ' BETWEEN includes both ends, so intFrom 10 and intTo 20 return stores 10 through
                ' 20; if intFrom is greater than intTo, no rows match and the function still
                ' returns True.
                Dim cmd As New OracleCommand("SELECT TENPO AS CD, BUKACD FROM TENPO WHERE KAISYA = :KAISYA AND TENPO BETWEEN :F AND :T ORDER BY TENPO", mcnnMate)
                cmd.Parameters.AddWithValue(":KAISYA", mintKAISYA)
                cmd.Parameters.AddWithValue(":F", intFrom)
                cmd.Parameters.AddWithValue(":T", intTo)
                Dim adp As New OracleDataAdapter(cmd)
                ' Fill appends to dtb without clearing it and creates CD and BUKACD when the table
                ' has no columns yet; unless dtb has a primary key, calling twice with the same
                ' table adds the rows twice.
                adp.Fill(dtb)
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("TENPO", "FncBUKA_DataTable_Get", ex)
                Return False
            End Try
        End Function
    End Class
End Namespace

Namespace clsSNAME
    ''' <summary>データ名称マスター(MAIN 3:季節 6:サイズ 8:カラー)</summary>
    Public Class mclsSNAME
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer

        ''' <summary>会社の全データ名称の MAIN・SUB・NM を dtb へ追加する。</summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            ' Same contract as FncBUKA_DataTable_Get: rows are appended to dtb, True is returned
            ' even when the company has no names, and False is returned only after an exception
            ' has been logged.
            Try
                ' Ordering by MAIN then SUB keeps all rows of one category, such as every MAIN 8
                ' row, together and sorted by SUB.
                Dim cmd As New OracleCommand("SELECT MAIN, SUB, NM FROM SNAME WHERE KAISYA = :KAISYA ORDER BY MAIN, SUB", mcnnMate)
                cmd.Parameters.AddWithValue(":KAISYA", mintKaisya)
                Dim adp As New OracleDataAdapter(cmd)
                adp.Fill(dtb)
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("SNAME", "fncSQL_DataTable_Index_Get", ex)
                Return False
            End Try
        End Function
    End Class
End Namespace

Namespace clsSYSTM
    ''' <summary>
    ''' One company's system settings: mintKAISYA is the lookup key set by the caller, and the other
    ''' two fields are filled by fncシステム_get.
    ''' </summary>
    Public Structure SYSTM
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer        '期首月
        Public mintSIME As Integer          '締日
    End Structure

    ''' <summary>システムマスター</summary>
    Public Class mclsSYSTM
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        ''' <summary>
        ''' One-element array; every method in this class reads and writes only element 0.
        ''' </summary>
        Public mudtSYSTM(0) As SYSTM

        Public Sub subシステム_Clear_All()
            ' ReDim without Preserve replaces element 0 with a zeroed SYSTM, so mintKAISYA must be
            ' set again before the next fncシステム_get.
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>mudtSYSTM(0).mintKAISYA の期首・締日を読む。無ければ False。</summary>
        Public Function fncシステム_get() As Boolean
            ' mudtSYSTM(0).mintKAISYA must be set first, and mcnnMate must already be open,
            ' because ExecuteReader does not open the connection the way a data adapter's Fill
            ' does.
            Try
                Dim cmd As New OracleCommand("SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = :KAISYA", mcnnMate)
                cmd.Parameters.AddWithValue(":KAISYA", mudtSYSTM(0).mintKAISYA)
                Dim drd As OracleDataReader = cmd.ExecuteReader()
                ' Only the first row is read, and the result is whether a row existed; when the
                ' company is missing, the result is False and HAJIME and SIME keep whatever values
                ' they held before.
                fncシステム_get = drd.Read()
                If fncシステム_get Then
                    ' CInt on a DBNull column throws, which sends control to the Catch, where the
                    ' error is logged and False is returned.
                    mudtSYSTM(0).mintHAJIME = CInt(drd("HAJIME"))
                    mudtSYSTM(0).mintSIME = CInt(drd("SIME"))
                End If
                drd.Close()
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("SYSTM", "fncシステム_get", ex)
                Return False
            End Try
        End Function
    End Class
End Namespace

Namespace clsHINBAN
    ''' <summary>品番(商品マスターのメーカー・品番)</summary>
    Public Class mclsHINBAN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mintMAKER As Integer
        ''' <summary>
        ''' Starts as "" so the :HINBAN parameter has a string value even when the caller never sets
        ''' it.
        ''' </summary>
        Public mstrHINBAN As String = ""
        Public mstrHINBAN_NM As String = ""

        ''' <summary>メーカー・品番が商品マスターにあれば True、その商品名を mstrHINBAN_NM へ。</summary>
        Public Function Fnc品番_Check() As Boolean
            ' Cleared before the query so that a not-found or failed lookup leaves no name from an
            ' earlier call.
            mstrHINBAN_NM = ""
            Try
                ' Several SKUs can share a maker and 品番; ordering by JAN makes the returned name
                ' come from the row with the lowest JAN.
                Dim cmd As New OracleCommand("SELECT NAME FROM SYOHN WHERE KAISYA = :KAISYA AND MAKER = :MAKER AND HINBAN = :HINBAN ORDER BY JAN LIMIT 1", mcnnMate)
                cmd.Parameters.AddWithValue(":KAISYA", mintKAISYA)
                cmd.Parameters.AddWithValue(":MAKER", mintMAKER)
                cmd.Parameters.AddWithValue(":HINBAN", mstrHINBAN)
                Dim drd As OracleDataReader = cmd.ExecuteReader()
                ' True when at least one row matched; only then is the name copied.
                Fnc品番_Check = drd.Read()
                If Fnc品番_Check Then mstrHINBAN_NM = CStr(drd("NAME"))
                drd.Close()
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("HINBAN", "Fnc品番_Check", ex)
                Return False
            End Try
        End Function
    End Class
End Namespace

Namespace clsTANAKAN_SUB
    ''' <summary>端末別の対象SKU(棚管理)</summary>
    Public Class mclsTANAKAN_SUB
        ''' <summary>
        ''' Company, store and terminal together identify the set of rows that fncTANAKAN_SK5998_SET
        ''' deletes and re-inserts.
        ''' </summary>
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintTNMTNO As Integer

        ''' <summary>
        ''' この端末の対象SKUを dtb の JAN(集計の GJAN 列)で入替える。共通設定の接続を自前で開き、
        ''' 一つのトランザクションで行う。
        ''' </summary>
        Public Function fncTANAKAN_SK5998_SET(ByVal dtb As DataTable) As Boolean
            ' A fresh common-DB object opens its own connection, so this work does not touch the
            ' caller's connection or transaction.
            Dim objCommDB As New clsCommDB.mclsCommDB
            Dim trn As OracleTransaction = Nothing
            objCommDB.mstrPATH = AppDomain.CurrentDomain.BaseDirectory
            ' OrElse skips pfcDBOpen when pfc共通開始 fails; either failure returns False before the
            ' Try, with nothing logged and no connection to close.
            If objCommDB.pfc共通開始(Nothing) = False OrElse objCommDB.pfcDBOpen() = False Then Return False
            Try
                trn = objCommDB.mcnnMate.BeginTransaction()
                ' The delete and all inserts share one transaction, so the terminal's list is
                ' replaced as a whole, and any failure rolls back to the previous list; an empty
                ' dtb leaves the terminal with no rows after the commit.
                Dim cmd As New OracleCommand("DELETE FROM TANAKAN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND TNMTNO = :TNMTNO", objCommDB.mcnnMate, trn)
                cmd.Parameters.AddWithValue(":KAISYA", mintKAISYA)
                cmd.Parameters.AddWithValue(":TENPO", mintTENPO)
                cmd.Parameters.AddWithValue(":TNMTNO", mintTNMTNO)
                cmd.ExecuteNonQuery()
                ' The same command and its three key parameters are reused; only :JAN is added,
                ' and its value changes for each row.
                cmd.CommandText = "INSERT INTO TANAKAN (KAISYA, TENPO, TNMTNO, JAN) VALUES (:KAISYA, :TENPO, :TNMTNO, :JAN) ON CONFLICT DO NOTHING"
                Dim prm As OracleParameter = cmd.Parameters.AddWithValue(":JAN", "")
                For Each row As DataRow In dtb.Rows
                    ' The value is trimmed so padded JANs are stored without spaces; a DBNull GJAN
                    ' makes CStr throw, which rolls back the whole replacement.
                    prm.Value = CStr(row("GJAN")).Trim
                    cmd.ExecuteNonQuery()
                Next
                trn.Commit()
                Return True
            Catch ex As Exception
                ' trn is still Nothing only when BeginTransaction itself failed, and then there is
                ' nothing to roll back.
                If trn IsNot Nothing Then trn.Rollback()
                objCommDB.psbログ出力ERR("TANAKAN", "fncTANAKAN_SK5998_SET", ex)
                Return False
            Finally
                ' Runs after commit, rollback or an exception, so the connection opened above is
                ' closed on every path that reached the Try.
                objCommDB.mcnnMate.Close()
            End Try
        End Function
    End Class
End Namespace

' 接続とメソッドだけ受け取るマスタークラス
Namespace clsDBNRI
    ''' <summary>
    ''' Holds only the connection and the common-DB object; the class defines no methods that read
    ''' them.
    ''' </summary>
    Public Class mclsDBNRI
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsBUNRI
    Public Class mclsBUNRI
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsREGMF
    Public Class mclsREGMF
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsSIIRE
    Public Class mclsSIIRE
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsSYOHN
    Public Class mclsSYOHN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsKMF
    Public Class mclsKMF
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsCLASS
    Public Class mclsCLASS
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Option Strict Off
Option Explicit On

Namespace frmMASTER_GET

    ''' <summary>
    ''' マスター検索画面。SK5104 はこれに接続（mcnnMate）を渡すだけで、画面は開かない。
    ''' </summary>
    Public Class mfrmMASTER_GET
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Set by the caller; the form declares no other members.
        ''' </summary>
        Public mcnnMate As System.Data.OracleClient.OracleConnection

    End Class

End Namespace

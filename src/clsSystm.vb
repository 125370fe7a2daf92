Imports System.Data.OracleClient

Public Class clsSystm

    Public mcnnMate As OracleConnection                         'コネクション
    Public mobjcommDB As clsCommDB                              '共通ＤＢ

    'システム
    Public Structure udtSYSTM
        Public mintKAISYA As Integer                            '会社
        Public mintHAJIME As Integer                            '期首月
        Public mintSIME As Integer                              '締日
    End Structure

    ''' <summary>
    ''' One-element array: fncシステム_get takes its company key from element 0 and writes its results
    ''' back there.
    ''' </summary>
    Public mudtSYSTM(0) As udtSYSTM

#Region " システム取得 "

    Public Sub subシステム_Clear_All()

        ' ReDim also clears mintKAISYA, so the company must be set again before calling
        ' fncシステム_get.
        ReDim mudtSYSTM(0)

    End Sub

    Public Function fncシステム_get() As Boolean

        Dim objRow() As Object = mobjcommDB.pfcSQL_Row(mcnnMate, "SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = :KAISYA", "KAISYA", mudtSYSTM(0).mintKAISYA)

        ' When pfcSQL_Row gives Nothing, this returns False and leaves the earlier HAJIME and SIME
        ' values in place.
        If objRow Is Nothing Then Return False
        With mudtSYSTM(0)
            .mintHAJIME = objRow(0)
            .mintSIME = objRow(1)
        End With
        Return True

    End Function

#End Region

End Class

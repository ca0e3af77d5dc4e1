' Builds a new 20-digit UCC-128 code from a company setup record and advances the counter stored
' there. The method reads a six-digit prefix and the next sequence number, lays them into a digit
' array after four leading zeros, and derives a modulo-10 check digit in which odd positions weigh
' 3 and even positions weigh 1. It then writes the sequence number plus one back through
' clsManageUDOdata, so the next call starts from the following number. On an error it logs and
' returns an empty string.
Imports VALRABEX.ActiveXProjects
Imports System.Data.OleDb
Imports VALRABEX.Globals

Public Class clsCreateData

    Public Function UCC128_GetNewCode() As String

        Dim oDataTable As DataTable
        Dim i As Integer
        Dim dTotal_Even_Positions As Integer
        Dim dTotal_Odd_Positions As Integer
        Dim dTotal As Integer
        Dim dEvens As Integer
        Dim sUCC128 As String
        Dim sKey As String
        Dim intValue As Long
        Dim nFixedNumbeFirst As String
        Dim nNextNumber As String

        Dim strSQL As String

        Dim aCode(20) As String
        Dim oRndm As New Random

        Dim oManageUDO As New clsManageUDOdata
        Dim aItems(0, 0) As clsManageUDOdata.stRecordLine

        ' Set before the Try so that any failure, such as a prefix shorter than six characters
        ' making Substring throw, returns an empty string.
        UCC128_GetNewCode = ""

        Try

            strSQL = String.Format(DbRes.GetString("Q1160"), GlobalCompany.oCompany.CompanyDB)

            oDataTable = GetQueryDT(strSQL)

            nFixedNumbeFirst = oDataTable.Rows(0).Item("U_UCC128FN")
            nNextNumber = oDataTable.Rows(0).Item("U_UCC128NN")

            ' An empty counter starts the sequence at zero; the padding below widens it to nine
            ' digits.
            If nNextNumber = "" Then
                nNextNumber = "00000"
            End If

            'Establish the New Code
            'Get the number

            'Index 0 is reserved for 2D Component indicator (1.0.0.0)

            aCode(1) = "0"
            aCode(2) = "0"
            aCode(3) = "0"
            aCode(4) = "0"

            'Add the FIXED code
            'First 6 digits.
            'Assign to position 5 to 10

            aCode(5) = nFixedNumbeFirst.Substring(0, 1)
            aCode(6) = nFixedNumbeFirst.Substring(1, 1)
            aCode(7) = nFixedNumbeFirst.Substring(2, 1)
            aCode(8) = nFixedNumbeFirst.Substring(3, 1)
            aCode(9) = nFixedNumbeFirst.Substring(4, 1)
            aCode(10) = nFixedNumbeFirst.Substring(5, 1)

            ' Left-pads the counter with zeros to exactly nine characters, e.g. "42" becomes
            ' "000000042"; a value of nine or more characters is left as is, and only its first
            ' nine digits are taken below.
            If Len(nNextNumber) < 9 Then

                Select Case Len(nNextNumber)

                    Case 0
                        nNextNumber = "000000000"
                    Case 1
                        nNextNumber = "00000000" & nNextNumber
                    Case 2
                        nNextNumber = "0000000" & nNextNumber
                    Case 3
                        nNextNumber = "000000" & nNextNumber
                    Case 4
                        nNextNumber = "00000" & nNextNumber
                    Case 5
                        nNextNumber = "0000" & nNextNumber
                    Case 6
                        nNextNumber = "000" & nNextNumber
                    Case 7
                        nNextNumber = "00" & nNextNumber
                    Case 8
                        nNextNumber = "0" & nNextNumber

                End Select

            End If


            'Add the Variable code. (One)
            'Numeric value
            'No more than 9 digits
            'First 9 digits.
            'Assign to position 11 to 19

            aCode(11) = nNextNumber.Substring(0, 1)
            aCode(12) = nNextNumber.Substring(1, 1)
            aCode(13) = nNextNumber.Substring(2, 1)
            aCode(14) = nNextNumber.Substring(3, 1)
            aCode(15) = nNextNumber.Substring(4, 1)
            aCode(16) = nNextNumber.Substring(5, 1)
            aCode(17) = nNextNumber.Substring(6, 1)
            aCode(18) = nNextNumber.Substring(7, 1)
            aCode(19) = nNextNumber.Substring(8, 1)

            'the 20th number is the Check Digit
            'Calculate the first 19 positions

            'Multiplicate the odd positions with 3
            'Multiplicate the even positions with 1
            dTotal_Odd_Positions = (CInt(aCode(1)) + CInt(aCode(3)) + CInt(aCode(5)) + CInt(aCode(7)) + CInt(aCode(9)) + CInt(aCode(11)) + CInt(aCode(13)) + CInt(aCode(15)) + CInt(aCode(17)) + CInt(aCode(19)))
            'Multiply this value by 3
            dTotal_Odd_Positions = dTotal_Odd_Positions * 3
            dTotal_Even_Positions = CInt(aCode(2)) + CInt(aCode(4)) + CInt(aCode(6)) + CInt(aCode(8)) + CInt(aCode(10)) + CInt(aCode(12)) + CInt(aCode(14)) + CInt(aCode(16)) + CInt(aCode(18))

            dTotal = dTotal_Odd_Positions + dTotal_Even_Positions


            ' Finds the digit that lifts the weighted sum to the next multiple of ten. Example:
            ' prefix "123456" and counter "42" give digits 0000 123456 000000042; odd positions
            ' sum 0+0+1+3+5+0+0+0+0+2 = 11, times 3 is 33; even positions sum 0+0+2+4+6+0+0+0+4 =
            ' 16; total 49, so i = 1 and the code is "00001234560000000421".
            For i = 0 To 9
                If ((dTotal + i) Mod 10) = 0 Then
                    aCode(20) = i
                    Exit For
                End If
            Next

            sUCC128 = ""

            ' Position 0 is skipped, so the result is exactly 20 characters: positions 1 to 19
            ' plus the check digit.
            For i = 1 To 20
                sUCC128 = sUCC128 & aCode(i)
            Next

            UCC128_GetNewCode = sUCC128

            'Now Update the last number
            intValue = nNextNumber
            'Increase.
            intValue = intValue + 1

            'Update the New number.
            aItems(0, 0).FiedName = "U_UCC128NN"
            ' The padded string converts to a Long, dropping leading zeros, so "000000042" is
            ' stored as "43" and padded again on the next call.
            aItems(0, 0).FieldValue = CStr(intValue)
            ' Writes the single field back to setup record "1"; it runs after the code is built so
            ' the stored value is one past the number just used.
            oManageUDO.UpdateUDORecordMasterData("VALRABEX_APRTEX_SETUP", "1", aItems)

        Catch ex As Exception
            Util_GenErrorLog("UCC128_GetNewCode", ex, , , True)
        Finally
            oDataTable = Nothing
            oManageUDO = Nothing
            aItems = Nothing
        End Try

    End Function



End Class

' Fills SAP Business One UI combo boxes with code/name pairs read from the company database. Each
' loader formats a SQL template from the DbRes resources, usually with the current company
' database name, runs it through GetQuery, and walks the returned reader row by row into the
' ValidValues collection. Errors are logged through Util_GenErrorLog instead of being thrown, so
' the combo keeps whatever values were added before the failure.
Imports System.Xml.Serialization
Imports VALRABEX.Globals
Imports System.Data.OleDb
Imports VALRABEX.ActiveXProjects

Partial Public Class clsComboData


    Public Sub LoadPlanning(ByVal pCombo As SAPbouiCOM.ComboBox, Optional index As Integer = 0, Optional CutCode As String = "")

        Dim strSQL As String
        Dim oRec As Object

        Try
            ' Existing entries are removed first so a repeated call replaces the list instead of
            ' appending the same rows again.
            ClearValidValues(pCombo.ValidValues)

            If CutCode = "" Then
                strSQL = String.Format(DbRes.GetString("comboplanning"), GlobalCompany.oCompany.CompanyDB)
            Else
                ' Single quotes in the cut code are doubled so the value stays inside a quoted SQL
                ' literal of the template; here the company database name moves to the second
                ' placeholder.
                strSQL = String.Format(DbRes.GetString("comboplanning01"), CutCode.Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)
            End If

            ' The result is used late-bound: it must expose HasRows, Read, Item and Close, and
            ' each row must carry Code and Name columns.
            oRec = GetQuery(strSQL)
            If oRec.HasRows = True Then

                Do While oRec.Read = True

                    pCombo.ValidValues.Add(oRec.Item("Code"), oRec.Item("Name"))

                Loop

            End If

            oRec.Close()

            ' Selection happens only when at least one value was loaded; an index of -1 leaves the
            ' combo without a selection, while the default 0 picks the first entry.
            If pCombo.ValidValues.Count > 0 Then
                If index > -1 Then
                    pCombo.SelectExclusive(index, SAPbouiCOM.BoSearchKey.psk_Index)
                End If
            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadCurrencies", ex, , , True)
        End Try

    End Sub

    ''' <summary>
    ''' Works on the ValidValues collection directly and never clears it, so calling it twice on the
    ''' same combo adds the rows again.
    ''' </summary>
    Public Sub LoadSeasons(ByRef pCombo As SAPbouiCOM.ValidValues)

        Dim strSQL As String
        Dim oRec As Object

        Try

            strSQL = String.Format(DbRes.GetString("Q71"), GlobalCompany.oCompany.CompanyDB)
            oRec = GetQuery(strSQL)
            If oRec.HasRows = True Then

                ' The blank pair is added only when the query returned rows, letting the user pick
                ' no season; an empty result leaves the list untouched.
                pCombo.Add(String.Empty, String.Empty)

                Do While oRec.Read = True

                    pCombo.Add(oRec.Item("Code").ToString, oRec.Item("Name").ToString)

                Loop

            End If

            oRec.Close()

        Catch ex As Exception
            Util_GenErrorLog("LoadSeasons", ex, , , True)
        Finally
            ' Closes the reader when an exception skipped the Close above.
            If oRec IsNot Nothing AndAlso Not oRec.IsClosed Then oRec.Close()
        End Try

    End Sub

    Public Sub LoadPackage(ByVal pCombo As SAPbouiCOM.ComboBox, Optional index As Integer = 0)

        Dim strSQL As String
        Dim oRec As Object

        Try
            ClearValidValues(pCombo.ValidValues)

            strSQL = String.Format(DbRes.GetString("combopackage01"), GlobalCompany.oCompany.CompanyDB)

            oRec = GetQuery(strSQL)
            If oRec.HasRows = True Then

                Do While oRec.Read = True

                    pCombo.ValidValues.Add(oRec.Item("PkgCode"), oRec.Item("PkgType"))

                Loop

            End If

            oRec.Close()

        Catch ex As Exception
            Util_GenErrorLog("LoadPackage", ex, , , True)
        End Try

    End Sub

    Public Sub LoadContainerStatus(ByVal pCombo As SAPbouiCOM.ComboBox, Optional index As Integer = 0)

        Dim strSQL As String
        Dim oRec As Object

        Try
            ClearValidValues(pCombo.ValidValues)
            ' The template is formatted with no arguments, so unlike the other loaders it is not
            ' scoped to the company database name.
            strSQL = String.Format(DbRes.GetString("ContainerMgmt02") _
                                    )

            oRec = GetQuery(strSQL)
            If oRec.HasRows = True Then

                Do While oRec.Read = True

                    pCombo.ValidValues.Add(oRec.Item("Code").ToString, oRec.Item("Name").ToString)

                Loop

            End If

            oRec.Close()


        Catch ex As Exception
            Util_GenErrorLog("LoadContainerStatus", ex, , , True)
            oRec = Nothing
        End Try

    End Sub


End Class

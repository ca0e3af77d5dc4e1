Imports System.Resources
Imports System.Reflection
Imports System.Data.Common
Imports VALRABEX.GeneralObjects
''' <summary>
''' Holds add-in-wide shared state as public module fields: the progress bar, resource managers
''' (DbRes supplies the stored query text the license code runs), connection and license flags, row
''' and matrix index trackers, and report database settings. The one private field, the modal form
''' id, is reachable only through SetModal, GetModal and ClearModal, so callers set it, read it, and
''' reset it to Nothing.
''' </summary>
Module GlobalObjects
    Public arrayMenuItem As New System.Collections.Specialized.StringDictionary
    Public oProgBar As SAPbouiCOM.ProgressBar
    Public oLogging As String
    Public boolBegin As Boolean
    Public GRes As System.Resources.ResourceManager
    Public DbRes As System.Resources.ResourceManager
    Public gLicensed As Boolean = False
    Public mFormMode As Integer
    Public oConString As String
    Public oConnection As System.Data.Common.DbConnection
    Public oStarted As Boolean = False
    Public ApplicationVersion As Integer
    Public gws As String
    Public gwsbin As String
    Private gs_modalform As String
    Public CurrentLine As Integer = -1
    Public gs_SetavailableInRDR As Boolean = False
    Public oSAPData As System.Data.DataTable = Nothing
    Public openfromModel As Boolean = False
    Public intRow As String = Nothing
    Public strFatherType As String = Nothing
    Public strGblFormTypeCount As String = Nothing
    Public strGblCutTickets As String = Nothing
    Public strGblPickNo As String = Nothing
    Public StrGlbScale As String = Nothing

    'SBO_REPORT_VIEWER
    Public gReportName As String

    ''' <summary>
    ''' These indexes start at -1 rather than 0, so a stored index of 0 stays distinct from one that
    ''' was never set.
    ''' </summary>
    Public RowIndex_Mtx_1 As Integer = -1
    Public RowIndex_Mtx_2 As Integer = -1
    Public RowIndex_Mtx_3 As Integer = -1
    Public pIndexGlobal As Integer = -1
    Public gi_prevReg As Integer = -1
    Public gs_lastAct As String = ""


    Public Sub SetModal(ByVal pForm As String)
        gs_modalform = pForm
    End Sub

    Public Function GetModal() As String
        Return gs_modalform
    End Function

    Public Sub ClearModal()
        gs_modalform = Nothing
    End Sub

    Public ReportDBUser As String
    Public ReportDBPass As String
    Public ReportServer As String
    Public ReportDB As String

End Module

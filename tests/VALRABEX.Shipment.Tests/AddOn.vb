Imports System.IO
Imports SAPbouiCOM

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the add-on on the stand-in client as Sub Main does, on a company database of its own,
''' and gives the tests the client's session driver and the company data.
''' </summary>
Public Class AddOn
    Private Shared template As String

    ''' <summary>The driver that plays the client's user.</summary>
    Public ReadOnly Property Session As Session
    ''' <summary>The company database file.</summary>
    Public ReadOnly Property Db As String

    ''' <summary>
    ''' A fresh company database set up by the add-on's first start (fresh:=False copies one made
    ''' once per run), then the add-on started on it with Sub Main and an empty session; licensed:=True
    ''' begins behind the licence check.
    ''' </summary>
    Public Sub New(Optional fresh As Boolean = False, Optional licensed As Boolean = False)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "shipment-tests")
        Directory.CreateDirectory(dir)
        Db = Path.Combine(dir, Guid.NewGuid().ToString("N") & ".db")
        If Not fresh Then
            If template Is Nothing Then
                Dim t As String = Path.Combine(dir, Guid.NewGuid().ToString("N") & ".template.db")
                Run(t)
                CType(Global.VALRABEX.Globals.GlobalCompany.oCompany, SAPbobsCOM.CompanyClass).Execute("PRAGMA wal_checkpoint(TRUNCATE)")
                template = t
            End If
            File.Copy(template, Db)
        End If
        Run(Db)
        GlobalObjects.gLicensed = licensed
        Session = SAPbouiCOM.Framework.Application.Session
    End Sub

    Private Shared Sub Run(ByVal file As String)
        Dim script As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("SBO_COMPANY_DB", file)
        Environment.SetEnvironmentVariable("SBO_SESSION", script)
        ' What a new process of the add-on would start with.
        GlobalObjects.oStarted = False
        GlobalObjects.gLicensed = False
        GlobalObjects.arrayMenuItem.Clear()
        GlobalObjects.ClearModal()
        If GlobalObjects.oConnection IsNot Nothing Then GlobalObjects.oConnection.Close()
        GlobalObjects.oConnection = Nothing
        GetType(VALRABEX.Shipment.Menu).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
    End Sub

    ''' <summary>The status-bar and message-box texts shown so far.</summary>
    Public ReadOnly Property Shown As List(Of String)
        Get
            Return CType(SAPbouiCOM.Framework.Application.SBO_Application, ApplicationClass).Shown
        End Get
    End Property

    ''' <summary>Rows of a query on the company database ("?" takes args in order).</summary>
    Public Function Rows(ByVal sql As String, ParamArray args() As Object) As System.Data.DataTable
        Return Company.Select(sql, args)
    End Function

    ''' <summary>The first column of the first row of a query, Nothing when there is none.</summary>
    Public Function Scalar(ByVal sql As String, ParamArray args() As Object) As Object
        Dim t As System.Data.DataTable = Company.Select(sql, args)
        If t.Rows.Count = 0 Then Return Nothing
        Return t.Rows(0)(0)
    End Function

    ''' <summary>Runs a statement on the company database (test data).</summary>
    Public Sub Execute(ByVal sql As String, ParamArray args() As Object)
        Company.Execute(sql, args)
    End Sub

    Private ReadOnly Property Company As SAPbobsCOM.CompanyClass
        Get
            Return CType(Global.VALRABEX.Globals.GlobalCompany.oCompany, SAPbobsCOM.CompanyClass)
        End Get
    End Property

    ''' <summary>The value of an item (or a matrix/grid cell) as the client shows it.</summary>
    Public Function Value(ByVal form As String, ByVal item As String, Optional col As String = Nothing, Optional row As Integer = 0) As String
        Return Session.Value(form, item, col, row)
    End Function
End Class


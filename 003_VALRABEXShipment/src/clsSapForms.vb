' Adjusts SAP Business One client forms as they load. Main_Events sends only form-load item events
' to Event_FormLoad. When ActionSuccess is True, Event_FormLoad calls Translate to recaption the
' add-on's user-defined matrix columns through Ftrans, then changes the form by type: a popup menu
' entry on 142, read-only quantity columns on 139, 142 and 143, and three bound edit fields on
' 651. When ActionSuccess is False, it locks the container-number column on the listed document
' forms. Each method logs exceptions through Util_GenErrorLog instead of passing them up.
Imports System
Imports System.Xml
Imports System.Windows
Imports System.Runtime.InteropServices.Marshal

Imports VALRABEX.Globals.GlobalFunctions

Public Class clsSapForms

#Region "Menu & ItemEvents"

    ''' <summary>
    ''' Item event entry point. Other event types fall through unchanged, and BubbleEvent is passed
    ''' on but never set here, so SAP's handling of the event always goes ahead.
    ''' </summary>
    Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try
            Select Case (pVal.EventType)
                Case SAPbouiCOM.BoEventTypes.et_FORM_LOAD
                    Event_FormLoad(FormUID, pVal, BubbleEvent)
            End Select

        Catch ex As Exception
            ' Exceptions are logged rather than rethrown, so a failure here does not stop the
            ' client's own event processing.
            Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the matrix that holds the document lines by form type: "13" for 720 and 721, "23" for
    ''' 940 and 1250000940, and "38" for the longer list. Any other form type leaves its captions
    ''' untouched.
    ''' </summary>
    Private Sub Translate(ByVal FormUID As String)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix = Nothing
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
            Select Case oForm.TypeEx
                Case "721", "720"
                    oMatrix = oForm.Items.Item("13").Specific
                    Call TranslateMatrixUDFColumns(oMatrix)
                Case "940", "1250000940"
                    oMatrix = oForm.Items.Item("23").Specific
                    Call TranslateMatrixUDFColumns(oMatrix)
                Case "149", _
                     "139", _
                     "140", _
                     "180", _
                     "133", _
                     "179", _
                     "60091", _
                     "142", _
                     "540000988", _
                     "143", _
                     "182", _
                     "141", _
                     "181", _
                     "60092"

                    oMatrix = oForm.Items.Item("38").Specific
                    TranslateMatrixUDFColumns(oMatrix)
                Case Else
                    Exit Sub
            End Select


        Catch ex As Exception
            oForm = Nothing
            Util_GenErrorLog("Translate", ex, Nothing, Nothing, True)
        End Try

    End Sub

    ''' <summary>
    ''' Each listed column title is set from Ftrans with a fixed key. All assignments share one Try,
    ''' so if a column id is missing from this matrix, the exception ends the run there and is
    ''' logged. The columns after the missing one keep their original titles.
    ''' </summary>
    Private Sub TranslateMatrixUDFColumns(ByRef oMatrix As SAPbouiCOM.Matrix)
        Try
            With oMatrix.Columns
                .Item("U_VALRABEX_RDDATE").TitleObject.Caption = Ftrans("requestdeliverydate")
                .Item("U_VALRABEX_ALLOC").TitleObject.Caption = Ftrans("allocated")
                .Item("U_VALRABEX_BAL").TitleObject.Caption = Ftrans("balance")
                .Item("U_VALRABEX_CNSBO").TitleObject.Caption = Ftrans("consumedbulkorder")
                .Item("U_VALRABEX_MODCODE").TitleObject.Caption = Ftrans("stylecode")
                .Item("U_VALRABEX_MODCODED").TitleObject.Caption = Ftrans("stylecodedisplay")
                .Item("U_VALRABEX_SOCUT").TitleObject.Caption = Ftrans("sendoutcutticket")
                .Item("U_VALRABEX_SOSTAGE").TitleObject.Caption = Ftrans("sendoutstage")
                .Item("U_VALRABEX_PDCNo").TitleObject.Caption = Ftrans("pdcnumber")
                .Item("U_VALRABEX_PDCLINENRO").TitleObject.Caption = Ftrans("pdclinenumber")
                .Item("U_VALRABEX_SIZERUNCODE").TitleObject.Caption = Ftrans("sizeruncode")
                .Item("U_VALRABEX_BARCODE").TitleObject.Caption = Ftrans("operationbarcode")
                .Item("U_AllocatedQty").TitleObject.Caption = Ftrans("allocatedqty")
                .Item("U_ReservedQty").TitleObject.Caption = Ftrans("reservedqty")
                .Item("U_FreeQty").TitleObject.Caption = Ftrans("freeqty")
                .Item("U_CutQty").TitleObject.Caption = Ftrans("prodorderqty")

                .Item("U_VALRABEX_DOCTYPE").TitleObject.Caption = Ftrans("documenttype")
                .Item("U_VALRABEX_DOCENTRY").TitleObject.Caption = Ftrans("docentry")
                .Item("U_VALRABEX_DOCLINE").TitleObject.Caption = Ftrans("docline")
                .Item("U_VALRABEX_PRODGRP").TitleObject.Caption = Ftrans("productgroup")
                .Item("U_FreeQtyToCopy").TitleObject.Caption = Ftrans("freeqtytocopy")
            End With
        Catch ex As Exception
            Util_GenErrorLog("TranslateMatrixUDFColumns", ex, Nothing, Nothing, True)
        End Try

    End Sub

    ''' <summary>
    ''' Does translation and item changes only when ActionSuccess is True. When it is False, the
    ''' Else branch only makes the container-number column read-only.
    ''' </summary>
    Private Sub Event_FormLoad(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Try
            'Translate Controls
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)

            If pVal.ActionSuccess Then
                Call Translate(FormUID)

                Select Case oForm.TypeEx
                    Case "139", "142", "143"
                        'Copy To Shipping and Container
                        If oForm.TypeEx = "142" Then
                            Dim oMenuItem As SAPbouiCOM.MenuCreationParams
                            Try
                                ' The menu entry is added to this form's own popup menu, at
                                ' position 1, with the fixed UniqueID "CopyToShipping".
                                oMenuItem = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)

                                With oMenuItem
                                    .Type = SAPbouiCOM.BoMenuType.mt_STRING
                                    .UniqueID = "CopyToShipping"
                                    .String = "Copy To Shipments and Containers"
                                    .Enabled = True
                                    .Position = 1
                                End With
                                ' The inner empty Catch ignores AddEx failures, for example an
                                ' entry with the same UniqueID already on the menu. This way the
                                ' creation params are still released on the next line.
                                Try
                                    oForm.Menu.AddEx(oMenuItem)
                                Catch ex As Exception

                                End Try
                                ' Releases the COM creation params once AddEx has used them. The
                                ' Finally block then clears the local reference.
                                Util_ReleaseObject(oMenuItem)
                            Catch ex As Exception

                                Util_GenErrorLog("CreatePopUpMenuesShipping", ex, Nothing, Nothing, True)
                            Finally
                                oMenuItem = Nothing
                            End Try
                        End If
                        ' This repeats the Case test, so the four quantity columns become
                        ' read-only on all three forms. Matrix "38" must carry these columns, or
                        ' the outer Catch logs the error.
                        If oForm.TypeEx = "139" Or oForm.TypeEx = "142" Or oForm.TypeEx = "143" Then
                            oMatrix = oForm.Items.Item("38").Specific
                            oMatrix.Columns.Item("U_ReservedQty").Editable = False
                            oMatrix.Columns.Item("U_AllocatedQty").Editable = False
                            oMatrix.Columns.Item("U_FreeQty").Editable = False
                            oMatrix.Columns.Item("U_CutQty").Editable = False
                        End If
                    Case "651"
                        ' The activity's plan number, work flow and project: the add-on's own
                        ' fields, one under another below the remarks "53".
                        Dim aFields As String() = {"txtProdId", "U_VALRABEX_PRDCODE", "txtWorkf", "U_VALRABEX_WORKF", "txtProy", "U_VALRABEX_PROYECT"}
                        ' The loop visits i = 0, 2 and 4. aFields(i) is the new item's id, and
                        ' aFields(i + 1) is the OCLG field it binds to. The Top offset 8 * (i + 2)
                        ' gives 16, 32 and 48 below the top of item "53", and every item is placed
                        ' at its left edge.
                        For i As Integer = 0 To 4 Step 2
                            Dim oItem As SAPbouiCOM.Item = oForm.Items.Add(aFields(i), SAPbouiCOM.BoFormItemTypes.it_EDIT)
                            oItem.Top = oForm.Items.Item("53").Top + 8 * (i + 2)
                            oItem.Left = oForm.Items.Item("53").Left
                            ' SetBound ties each new edit to its OCLG field, so the form's own
                            ' data source fills it and takes its value.
                            oItem.Specific.DataBind.SetBound(True, "OCLG", aFields(i + 1))
                        Next
                End Select
            Else
                Select Case oForm.TypeEx
                    Case "672", "139", "140", "149", "180", "133", "60091", "179", "940", "1250000940", "142", _
                         "143", "182", "141", "181", "60092", "721", "720", _
                         "60090", "540000988"

                        ' Forms 940 and 1250000940 keep their lines in matrix "23", so they are
                        ' skipped. For the other forms, a missing "38" item or missing
                        ' U_VALRABEX_CNTNO column is silently ignored by the empty Catch.
                        If oForm.TypeEx <> "940" And oForm.TypeEx <> "1250000940" Then
                            Try
                                oMatrix = oForm.Items.Item("38").Specific
                                oMatrix.Columns.Item("U_VALRABEX_CNTNO").Editable = False
                            Catch ex As Exception
                            End Try
                        End If
                End Select

            End If

        Catch ex As Exception
            ' Any failure before or between these steps is logged, and the rest of the form setup
            ' is skipped.
            Util_GenErrorLog("Event_FormLoad", ex, Nothing, Nothing, True)
        End Try

    End Sub

#End Region

End Class

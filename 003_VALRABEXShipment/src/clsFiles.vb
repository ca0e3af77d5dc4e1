' Gets a folder name, an open-file name or a save-file name for the caller by running a method of
' a GetFileNameClass instance on a separate single-threaded-apartment thread. Each function sets
' that instance's filter and starting folder, starts the thread, waits for it with Join, and then
' reads the chosen name back from the same instance. That instance is the only state the two
' threads share, so every setting must be made before the thread starts. Each function returns an
' empty string when no name comes back or an exception is caught.
Imports VALRABEX.Globals

Public Class clsFiles

    Public Function FolderSelect() As String
        Dim mS As String
        Dim oT As New GetFileNameClass
        Dim oThread As System.Threading.Thread
        ' The delegate is bound to oT, so whatever FolderGetName stores there can be read back
        ' once the thread ends.
        Dim ts As New System.Threading.ThreadStart(AddressOf oT.FolderGetName)

        FolderSelect = ""

        oThread = New System.Threading.Thread(ts)
        ' Apartment state can only be set before Start; setting it afterwards throws.
        oThread.SetApartmentState(System.Threading.ApartmentState.STA)

        Try
            oThread.Start()

            ' Join blocks until the worker ends, so the body runs at most once, and IsAlive is
            ' then False.
            While oThread.IsAlive
                System.Threading.Thread.Sleep(1)
                oThread.Join()

                mS = oT.FolderSelectedName()
                ' A Nothing result compares equal to "" in VB, so it falls through and the
                ' function returns the empty string set at the start.
                If mS <> "" And Not IsNothing(mS) Then
                    oThread = Nothing
                    oT = Nothing
                    FolderSelect = mS
                    Exit Function
                End If

            End While
        Catch ex As Exception
            FolderSelect = ""
            ' The failure is shown briefly in the status bar rather than logged, and the function
            ' returns an empty string.
            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & GlobalObjects.GRes.GetString("selectingfilefailed"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
        End Try

    End Function

    Public Function OpenFileDialog(ByVal pType As String, Optional ByVal pPath As String = "") As String

        Dim xLoc As New GetFileNameClass
        Dim oThread As System.Threading.Thread
        Dim ts As System.Threading.ThreadStart
        Dim mS As String

        OpenFileDialog = ""

        ' Each filter is a sequence of description|pattern pairs. An unknown pType, for example
        ' "PDF", gets the all-files filter.
        Select Case pType
            Case "AdobeIllustrator"
                xLoc.OpenFilter = "ai Files (*.ai)|*.ai"
            Case "Picture"
                xLoc.OpenFilter = "Jpeg Files (*.jpg)|*.jpg|Bmp Files (*.bmp)|*.bmp|Gif Files (*.gif)|*.gif|Png Files (*.png)|*.png|Tiff Files (*.tif)|*.tif|Pcx Files (*.pcx)|*.pcx|Tga Files (*.tga)|*.tga|Bif Files (*.bif)|*.bif|All Files (*.*)|*.*"
            Case "EXE"
                xLoc.OpenFilter = "Executable Files (*.exe)|*.exe|All Files (*.*)|*.*"

            Case "Text"
                xLoc.OpenFilter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
            Case "xls"
                xLoc.OpenFilter = "Excel Files (*.xls)|*.xls|Microsoft Excel WorkSheet (*.xlsx)|*.xlsx|All Files (*.*)|*.*"
            Case Else
                xLoc.OpenFilter = "All Files (*.*)|*.*"
        End Select

        ' An empty pPath starts in the user's Personal (Documents) folder.
        If pPath = "" Then
            xLoc.OpenInitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Else
            xLoc.OpenInitialDirectory = pPath
        End If

        ts = New System.Threading.ThreadStart(AddressOf xLoc.OpenGetFileName)

        oThread = New System.Threading.Thread(ts)
        oThread.SetApartmentState(System.Threading.ApartmentState.STA)

        Try
            oThread.Start()

            While oThread.IsAlive
                System.Threading.Thread.Sleep(1)
                oThread.Join()

                mS = xLoc.OpenFileName()
                ' An empty or Nothing name ends the loop, leaving the function's result as "".
                If mS <> "" And Not IsNothing(mS) Then
                    oThread = Nothing
                    xLoc = Nothing
                    OpenFileDialog = mS
                    Exit Function
                End If

            End While
        Catch ex As Exception
            ' The error is written to the global log, not shown in the status bar as FolderSelect
            ' does.
            Call GlobalFunctions.Util_GenErrorLog("OpenFileDialog", ex, Nothing, Nothing, True)
            OpenFileDialog = ""
        End Try

    End Function


    Public Function SaveFileDialog(ByVal pType As String, Optional ByVal pPath As String = "") As String
        Dim xLoc As New GetFileNameClass
        Dim oThread As System.Threading.Thread
        Dim ts As System.Threading.ThreadStart
        Dim mS As String

        SaveFileDialog = ""

        Select Case pType
            Case "DBF"
                ' Only the description text goes through Ftrans; the pattern after it is fixed.
                xLoc.SaveFilter = GlobalFunctions.Ftrans("dbffiles") & " (*.dbf)|*.dbf|All Files (*.*)|*.*"
            Case "XML"
                xLoc.SaveFilter = GlobalFunctions.Ftrans("xmlfiles") & " (*.xml)|*.xml|All Files (*.*)|*.*"
            Case "Text"
                xLoc.SaveFilter = GlobalFunctions.Ftrans("textfiles") & " (*.txt)|*.txt|All Files (*.*)|*.*"
            Case Else
                xLoc.SaveFilter = GlobalFunctions.Ftrans("allfiles") & " (*.*)|*.*"
        End Select

        xLoc.SaveInitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        If pPath = "" Then
            xLoc.SaveInitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Else
            xLoc.SaveInitialDirectory = pPath
        End If

        ts = New System.Threading.ThreadStart(AddressOf xLoc.SaveGetFileName)
        oThread = New System.Threading.Thread(ts)
        oThread.SetApartmentState(System.Threading.ApartmentState.STA)


        Try
            oThread.Start()

            While oThread.IsAlive
                System.Threading.Thread.Sleep(1)
                oThread.Join()

                mS = xLoc.SaveFileName()
                ' Both branches leave the function, so a missing name returns "" at once.
                If mS <> "" And Not IsNothing(mS) Then
                    oThread = Nothing
                    xLoc = Nothing
                    SaveFileDialog = mS
                    Exit Function
                Else
                    SaveFileDialog = ""
                    Exit Function
                End If

            End While
        Catch ex As Exception
            ' After the log entry, the result stays the empty string assigned at the start.
            Call GlobalFunctions.Util_GenErrorLog("SaveFileDialog", ex, Nothing, Nothing, True)

        End Try
    End Function

End Class

Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Partial Friend Class HANA
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Shipment.HANA", GetType(HANA).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
        '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport01() As String
            Get
                Return ResourceManager.GetString("ABCModelReport01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport02() As String
            Get
                Return ResourceManager.GetString("ABCModelReport02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport03() As String
            Get
                Return ResourceManager.GetString("ABCModelReport03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport04() As String
            Get
                Return ResourceManager.GetString("ABCModelReport04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport05() As String
            Get
                Return ResourceManager.GetString("ABCModelReport05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport06() As String
            Get
                Return ResourceManager.GetString("ABCModelReport06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport07() As String
            Get
                Return ResourceManager.GetString("ABCModelReport07", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport08() As String
            Get
                Return ResourceManager.GetString("ABCModelReport08", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport09() As String
            Get
                Return ResourceManager.GetString("ABCModelReport09", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport10() As String
            Get
                Return ResourceManager.GetString("ABCModelReport10", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport11() As String
            Get
                Return ResourceManager.GetString("ABCModelReport11", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport12() As String
            Get
                Return ResourceManager.GetString("ABCModelReport12", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport13() As String
            Get
                Return ResourceManager.GetString("ABCModelReport13", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport14() As String
            Get
                Return ResourceManager.GetString("ABCModelReport14", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport15() As String
            Get
                Return ResourceManager.GetString("ABCModelReport15", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport16() As String
            Get
                Return ResourceManager.GetString("ABCModelReport16", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport17() As String
            Get
                Return ResourceManager.GetString("ABCModelReport17", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport18() As String
            Get
                Return ResourceManager.GetString("ABCModelReport18", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport19() As String
            Get
                Return ResourceManager.GetString("ABCModelReport19", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport20() As String
            Get
                Return ResourceManager.GetString("ABCModelReport20", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport21() As String
            Get
                Return ResourceManager.GetString("ABCModelReport21", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport22() As String
            Get
                Return ResourceManager.GetString("ABCModelReport22", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport23() As String
            Get
                Return ResourceManager.GetString("ABCModelReport23", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport24() As String
            Get
                Return ResourceManager.GetString("ABCModelReport24", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport25() As String
            Get
                Return ResourceManager.GetString("ABCModelReport25", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport26() As String
            Get
                Return ResourceManager.GetString("ABCModelReport26", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport27() As String
            Get
                Return ResourceManager.GetString("ABCModelReport27", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport28() As String
            Get
                Return ResourceManager.GetString("ABCModelReport28", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport29() As String
            Get
                Return ResourceManager.GetString("ABCModelReport29", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport30() As String
            Get
                Return ResourceManager.GetString("ABCModelReport30", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ABCModelReport31() As String
            Get
                Return ResourceManager.GetString("ABCModelReport31", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack01() As String
            Get
                Return ResourceManager.GetString("ActTrack01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack02() As String
            Get
                Return ResourceManager.GetString("ActTrack02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack03() As String
            Get
                Return ResourceManager.GetString("ActTrack03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack04() As String
            Get
                Return ResourceManager.GetString("ActTrack04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack05() As String
            Get
                Return ResourceManager.GetString("ActTrack05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack06() As String
            Get
                Return ResourceManager.GetString("ActTrack06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack07() As String
            Get
                Return ResourceManager.GetString("ActTrack07", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack08() As String
            Get
                Return ResourceManager.GetString("ActTrack08", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack09() As String
            Get
                Return ResourceManager.GetString("ActTrack09", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack10() As String
            Get
                Return ResourceManager.GetString("ActTrack10", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack11() As String
            Get
                Return ResourceManager.GetString("ActTrack11", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack12() As String
            Get
                Return ResourceManager.GetString("ActTrack12", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack13() As String
            Get
                Return ResourceManager.GetString("ActTrack13", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack14() As String
            Get
                Return ResourceManager.GetString("ActTrack14", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack15() As String
            Get
                Return ResourceManager.GetString("ActTrack15", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack16() As String
            Get
                Return ResourceManager.GetString("ActTrack16", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack17() As String
            Get
                Return ResourceManager.GetString("ActTrack17", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack18() As String
            Get
                Return ResourceManager.GetString("ActTrack18", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack19() As String
            Get
                Return ResourceManager.GetString("ActTrack19", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack20() As String
            Get
                Return ResourceManager.GetString("ActTrack20", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack21() As String
            Get
                Return ResourceManager.GetString("ActTrack21", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack22() As String
            Get
                Return ResourceManager.GetString("ActTrack22", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack23() As String
            Get
                Return ResourceManager.GetString("ActTrack23", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActTrack24() As String
            Get
                Return ResourceManager.GetString("ActTrack24", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationBiz01() As String
            Get
                Return ResourceManager.GetString("AllocationBiz01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationDataFormHandler01() As String
            Get
                Return ResourceManager.GetString("AllocationDataFormHandler01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationDataFormHandler02() As String
            Get
                Return ResourceManager.GetString("AllocationDataFormHandler02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationDataFormHandler03() As String
            Get
                Return ResourceManager.GetString("AllocationDataFormHandler03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationDataFormHandler04() As String
            Get
                Return ResourceManager.GetString("AllocationDataFormHandler04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationDataFormHandler05() As String
            Get
                Return ResourceManager.GetString("AllocationDataFormHandler05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationDataFormHandler06() As String
            Get
                Return ResourceManager.GetString("AllocationDataFormHandler06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationDataFormHandler07() As String
            Get
                Return ResourceManager.GetString("AllocationDataFormHandler07", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationDataFormHandler08() As String
            Get
                Return ResourceManager.GetString("AllocationDataFormHandler08", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationQueries01() As String
            Get
                Return ResourceManager.GetString("AllocationQueries01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationQueries02() As String
            Get
                Return ResourceManager.GetString("AllocationQueries02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationQueries03() As String
            Get
                Return ResourceManager.GetString("AllocationQueries03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationQueries04() As String
            Get
                Return ResourceManager.GetString("AllocationQueries04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationQueries05() As String
            Get
                Return ResourceManager.GetString("AllocationQueries05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationQueries06() As String
            Get
                Return ResourceManager.GetString("AllocationQueries06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationQueries07() As String
            Get
                Return ResourceManager.GetString("AllocationQueries07", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationQueries08() As String
            Get
                Return ResourceManager.GetString("AllocationQueries08", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationQueries09() As String
            Get
                Return ResourceManager.GetString("AllocationQueries09", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationReserveBiz01() As String
            Get
                Return ResourceManager.GetString("AllocationReserveBiz01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationReserveBiz02() As String
            Get
                Return ResourceManager.GetString("AllocationReserveBiz02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationReserveBiz03() As String
            Get
                Return ResourceManager.GetString("AllocationReserveBiz03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocationReserveBiz04() As String
            Get
                Return ResourceManager.GetString("AllocationReserveBiz04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocWizardHandlerFromMenuStock01() As String
            Get
                Return ResourceManager.GetString("AllocWizardHandlerFromMenuStock01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AllocWizardHandlerFromMenuStock02() As String
            Get
                Return ResourceManager.GetString("AllocWizardHandlerFromMenuStock02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ambient01() As String
            Get
                Return ResourceManager.GetString("ambient01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ambientdelete01() As String
            Get
                Return ResourceManager.GetString("ambientdelete01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ShipmentmatrixDoc() As String
            Get
                Return ResourceManager.GetString("ShipmentmatrixDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property chaneudftype01() As String
            Get
                Return ResourceManager.GetString("chaneudftype01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property chaneudftype02() As String
            Get
                Return ResourceManager.GetString("chaneudftype02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property chaneudftype03() As String
            Get
                Return ResourceManager.GetString("chaneudftype03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property chaneudftype04() As String
            Get
                Return ResourceManager.GetString("chaneudftype04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property chaneudftype05() As String
            Get
                Return ResourceManager.GetString("chaneudftype05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property chaneudftype06() As String
            Get
                Return ResourceManager.GetString("chaneudftype06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CheckDuplicatedSubOper() As String
            Get
                Return ResourceManager.GetString("CheckDuplicatedSubOper", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property clsOperTemplateCFLProdResource() As String
            Get
                Return ResourceManager.GetString("clsOperTemplateCFLProdResource", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property collection01() As String
            Get
                Return ResourceManager.GetString("collection01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property collection02() As String
            Get
                Return ResourceManager.GetString("collection02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorSelect01() As String
            Get
                Return ResourceManager.GetString("ColorSelect01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorSelect02() As String
            Get
                Return ResourceManager.GetString("ColorSelect02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComboData01() As String
            Get
                Return ResourceManager.GetString("ComboData01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComboData02() As String
            Get
                Return ResourceManager.GetString("ComboData02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComboData03() As String
            Get
                Return ResourceManager.GetString("ComboData03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComboData04() As String
            Get
                Return ResourceManager.GetString("ComboData04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComboData05() As String
            Get
                Return ResourceManager.GetString("ComboData05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComboData051() As String
            Get
                Return ResourceManager.GetString("ComboData051", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComboDataEmployee() As String
            Get
                Return ResourceManager.GetString("ComboDataEmployee", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComboGetVendorPrice() As String
            Get
                Return ResourceManager.GetString("ComboGetVendorPrice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property comboplanning() As String
            Get
                Return ResourceManager.GetString("comboplanning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property comboplanning01() As String
            Get
                Return ResourceManager.GetString("comboplanning01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property copycostsheet01() As String
            Get
                Return ResourceManager.GetString("copycostsheet01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crcountrepFOA() As String
            Get
                Return ResourceManager.GetString("crcountrepFOA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crgetcodereportFOA() As String
            Get
                Return ResourceManager.GetString("crgetcodereportFOA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CriticalPathClosed() As String
            Get
                Return ResourceManager.GetString("CriticalPathClosed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property criticalpathdocum() As String
            Get
                Return ResourceManager.GetString("criticalpathdocum", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CriticalPathHist01() As String
            Get
                Return ResourceManager.GetString("CriticalPathHist01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CrPathOver() As String
            Get
                Return ResourceManager.GetString("CrPathOver", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crsetpFOA() As String
            Get
                Return ResourceManager.GetString("crsetpFOA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crsetpinsertupclabel() As String
            Get
                Return ResourceManager.GetString("crsetpinsertupclabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crsetpInvStatusbin() As String
            Get
                Return ResourceManager.GetString("crsetpInvStatusbin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CRSetup01() As String
            Get
                Return ResourceManager.GetString("CRSetup01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CRSetup02() As String
            Get
                Return ResourceManager.GetString("CRSetup02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CRSetup03() As String
            Get
                Return ResourceManager.GetString("CRSetup03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CRSetup04() As String
            Get
                Return ResourceManager.GetString("CRSetup04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crsetupupclabels() As String
            Get
                Return ResourceManager.GetString("crsetupupclabels", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crsetupupclabelscode() As String
            Get
                Return ResourceManager.GetString("crsetupupclabelscode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CSLastPrice01() As String
            Get
                Return ResourceManager.GetString("CSLastPrice01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CSLastPrice02() As String
            Get
                Return ResourceManager.GetString("CSLastPrice02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property diagramcp01() As String
            Get
                Return ResourceManager.GetString("diagramcp01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiagramCriticalPathOverviewShowCriticalPathbyModelList() As String
            Get
                Return ResourceManager.GetString("DiagramCriticalPathOverviewShowCriticalPathbyModelList", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property disassembly01() As String
            Get
                Return ResourceManager.GetString("disassembly01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property disassembly02() As String
            Get
                Return ResourceManager.GetString("disassembly02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListAPInvoiceAll() As String
            Get
                Return ResourceManager.GetString("DocListAPInvoiceAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListAPInvoiceCancelled() As String
            Get
                Return ResourceManager.GetString("DocListAPInvoiceCancelled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListARInvoiceAll() As String
            Get
                Return ResourceManager.GetString("DocListARInvoiceAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListARInvoiceCancelled() As String
            Get
                Return ResourceManager.GetString("DocListARInvoiceCancelled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListPOAll() As String
            Get
                Return ResourceManager.GetString("DocListPOAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListPOCancelled() As String
            Get
                Return ResourceManager.GetString("DocListPOCancelled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListQuotations() As String
            Get
                Return ResourceManager.GetString("DocListQuotations", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListQuotationsAll() As String
            Get
                Return ResourceManager.GetString("DocListQuotationsAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListQuotationsCancelled() As String
            Get
                Return ResourceManager.GetString("DocListQuotationsCancelled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListSOAll() As String
            Get
                Return ResourceManager.GetString("DocListSOAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocListSOCancelled() As String
            Get
                Return ResourceManager.GetString("DocListSOCancelled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FilterColorSelect() As String
            Get
                Return ResourceManager.GetString("FilterColorSelect", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FormSelectPlan() As String
            Get
                Return ResourceManager.GetString("FormSelectPlan", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FormSelectPlan01() As String
            Get
                Return ResourceManager.GetString("FormSelectPlan01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property getCodecrsetpInvStatusbin() As String
            Get
                Return ResourceManager.GetString("getCodecrsetpInvStatusbin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property getcrsetpInvStatusbin() As String
            Get
                Return ResourceManager.GetString("getcrsetpInvStatusbin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property getcrsetupmenuid() As String
            Get
                Return ResourceManager.GetString("getcrsetupmenuid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property getcrsetupreport() As String
            Get
                Return ResourceManager.GetString("getcrsetupreport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetData01() As String
            Get
                Return ResourceManager.GetString("GetData01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetDataFirstSubtitute() As String
            Get
                Return ResourceManager.GetString("GetDataFirstSubtitute", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetDataUDFMandatory() As String
            Get
                Return ResourceManager.GetString("GetDataUDFMandatory", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetLatestCodeBarFromOBCD() As String
            Get
                Return ResourceManager.GetString("GetLatestCodeBarFromOBCD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetNextCodeSubOperTemp() As String
            Get
                Return ResourceManager.GetString("GetNextCodeSubOperTemp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetSizeRunQtyBySize() As String
            Get
                Return ResourceManager.GetString("GetSizeRunQtyBySize", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetSizeRunTotalQty() As String
            Get
                Return ResourceManager.GetString("GetSizeRunTotalQty", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetSubOneOperations() As String
            Get
                Return ResourceManager.GetString("GetSubOneOperations", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetSubOperations() As String
            Get
                Return ResourceManager.GetString("GetSubOperations", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GFBinsQty() As String
            Get
                Return ResourceManager.GetString("GFBinsQty", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GlobalFunctions01() As String
            Get
                Return ResourceManager.GetString("GlobalFunctions01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GlobalFunctions02() As String
            Get
                Return ResourceManager.GetString("GlobalFunctions02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GlobalFunctions03() As String
            Get
                Return ResourceManager.GetString("GlobalFunctions03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GlobalFunctions04() As String
            Get
                Return ResourceManager.GetString("GlobalFunctions04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GlobalFunctions05() As String
            Get
                Return ResourceManager.GetString("GlobalFunctions05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GlobalFunctions06() As String
            Get
                Return ResourceManager.GetString("GlobalFunctions06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GlobalFunctions07() As String
            Get
                Return ResourceManager.GetString("GlobalFunctions07", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemMasterPTaxGroup() As String
            Get
                Return ResourceManager.GetString("ItemMasterPTaxGroup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemMasterRemoveEmpty() As String
            Get
                Return ResourceManager.GetString("ItemMasterRemoveEmpty", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemMasterSTaxGroup() As String
            Get
                Return ResourceManager.GetString("ItemMasterSTaxGroup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemMasterWhs() As String
            Get
                Return ResourceManager.GetString("ItemMasterWhs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MaintSelect01() As String
            Get
                Return ResourceManager.GetString("MaintSelect01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ManufacturingOrder01() As String
            Get
                Return ResourceManager.GetString("ManufacturingOrder01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ManufacturingOrder02() As String
            Get
                Return ResourceManager.GetString("ManufacturingOrder02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ManufacturingOrder03() As String
            Get
                Return ResourceManager.GetString("ManufacturingOrder03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ManufacturingOrder04() As String
            Get
                Return ResourceManager.GetString("ManufacturingOrder04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ManufacturingOrder05() As String
            Get
                Return ResourceManager.GetString("ManufacturingOrder05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ManufacturingOrder06() As String
            Get
                Return ResourceManager.GetString("ManufacturingOrder06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ManufacturingOrder07() As String
            Get
                Return ResourceManager.GetString("ManufacturingOrder07", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Manuphantom01() As String
            Get
                Return ResourceManager.GetString("Manuphantom01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Manuphantom02() As String
            Get
                Return ResourceManager.GetString("Manuphantom02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Manuphantom03() As String
            Get
                Return ResourceManager.GetString("Manuphantom03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MatApparrel01() As String
            Get
                Return ResourceManager.GetString("MatApparrel01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property modelapproved01() As String
            Get
                Return ResourceManager.GetString("modelapproved01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property modelapproved02() As String
            Get
                Return ResourceManager.GetString("modelapproved02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property modelapproved03() As String
            Get
                Return ResourceManager.GetString("modelapproved03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property modelfielddesc01() As String
            Get
                Return ResourceManager.GetString("modelfielddesc01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property modelfielddesc02() As String
            Get
                Return ResourceManager.GetString("modelfielddesc02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property modelfielddesc03() As String
            Get
                Return ResourceManager.GetString("modelfielddesc03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property modelfielddesc04() As String
            Get
                Return ResourceManager.GetString("modelfielddesc04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property modelfielddesc05() As String
            Get
                Return ResourceManager.GetString("modelfielddesc05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property modelfielddesc06() As String
            Get
                Return ResourceManager.GetString("modelfielddesc06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModelSizes() As String
            Get
                Return ResourceManager.GetString("ModelSizes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps01() As String
            Get
                Return ResourceManager.GetString("Mps01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps02() As String
            Get
                Return ResourceManager.GetString("Mps02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps03() As String
            Get
                Return ResourceManager.GetString("Mps03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps04() As String
            Get
                Return ResourceManager.GetString("Mps04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps05() As String
            Get
                Return ResourceManager.GetString("Mps05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps06() As String
            Get
                Return ResourceManager.GetString("Mps06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps07() As String
            Get
                Return ResourceManager.GetString("Mps07", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps08() As String
            Get
                Return ResourceManager.GetString("Mps08", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps09() As String
            Get
                Return ResourceManager.GetString("Mps09", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps10() As String
            Get
                Return ResourceManager.GetString("Mps10", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps11() As String
            Get
                Return ResourceManager.GetString("Mps11", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps12() As String
            Get
                Return ResourceManager.GetString("Mps12", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps13() As String
            Get
                Return ResourceManager.GetString("Mps13", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mps14() As String
            Get
                Return ResourceManager.GetString("Mps14", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLModelConditions() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLModelConditions", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLModelConditions1() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLModelConditions1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLModelConditions2() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLModelConditions2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLModelConditions3() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLModelConditions3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLProjectCondition() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLProjectCondition", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLProjectCondition1() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLProjectCondition1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLProjectCondition2() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLProjectCondition2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLProjectCondition3() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLProjectCondition3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLProjectCondition4() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLProjectCondition4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLSubColection() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLSubColection", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLSubColection1() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLSubColection1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCFLSubColection2() As String
            Get
                Return ResourceManager.GetString("MultiViewCFLSubColection2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCmbModelSeason() As String
            Get
                Return ResourceManager.GetString("MultiViewCmbModelSeason", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCmbPrjCondition() As String
            Get
                Return ResourceManager.GetString("MultiViewCmbPrjCondition", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewCmbSeason() As String
            Get
                Return ResourceManager.GetString("MultiViewCmbSeason", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewcmdFilterAct() As String
            Get
                Return ResourceManager.GetString("MultiViewcmdFilterAct", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewcmdFilterClosed() As String
            Get
                Return ResourceManager.GetString("MultiViewcmdFilterClosed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewcmdFilterCollection() As String
            Get
                Return ResourceManager.GetString("MultiViewcmdFilterCollection", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewcmdFilterExpired() As String
            Get
                Return ResourceManager.GetString("MultiViewcmdFilterExpired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewcmdFilterModel() As String
            Get
                Return ResourceManager.GetString("MultiViewcmdFilterModel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewcmdFilterProgress() As String
            Get
                Return ResourceManager.GetString("MultiViewcmdFilterProgress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiViewcmdFilterProject() As String
            Get
                Return ResourceManager.GetString("MultiViewcmdFilterProject", resourceCulture)
            End Get
        End Property
    End Class
End Namespace

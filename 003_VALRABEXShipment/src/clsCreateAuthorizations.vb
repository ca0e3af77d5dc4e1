Imports VALRABEX.Globals.GlobalFunctions
Imports VALRABEX.Globals.GlobalCompany

''' <summary>
''' Registers the add-on's authorization tree in the company database through the DI API
''' UserPermissionTree object. Each entry is added only when its PermissionID is not found. Running
''' this again on a database that already holds the tree adds only the missing entries. Existing
''' entries keep their name, parent and screen; nothing here updates them.
''' </summary>
Public Class clsCreateAuthorizations

    ''' <summary>
    ''' Runs the sections in a fixed order. Every ParentID must name an entry that already exists
    ''' when Add is called. Setup creates the root "AppTex", so it must run first. Reports must run
    ''' before Controlling, because "AppTexCon" is added under "AppTexRP". Each section catches its
    ''' own exceptions, so a failure in one section does not stop the sections after it.
    ''' </summary>
    Public Sub CreateAuthorizations()
        ' Passed ByRef to every section. Several sections replace it with a new instance from
        ' oCompany, and this variable keeps whichever instance the last section left in it.
        Dim _oUserPermission As SAPbobsCOM.UserPermissionTree
        Try
            ' GetBusinessObject is given oUserPermissionTree, so the object it returns is a
            ' permission-tree object. If this call throws, control goes straight to the Catch
            ' below and no section runs on that pass.
            _oUserPermission = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserPermissionTree)
            ' Setup must stay first. On a database without the tree, any section called before it
            ' would have each of its Adds name a parent that does not exist yet.
            Setup(_oUserPermission)
            ' Design and Concept starts with RenewPermissionObject. It therefore works on a new
            ' instance whatever Setup left in the variable.
            DesignandConcept(_oUserPermission)
            ' Raw Materials also renews at its start. Its branch hangs directly under "AppTex", so
            ' it depends only on Setup having run.
            RawMaterials(_oUserPermission)
            ' Planning renews at its start and adds "AppTexPlan" under the root. Its
            ' "AppTexPlanOTB" screen is a different entry from the setup group "AppTexOTB".
            Planning(_oUserPermission)
            ' Approvals is the last section that renews at its start. The six sections after it
            ' begin with GetByKey on the instance the previous section left.
            Approvals(_oUserPermission)
            ' Inventory, Sales, Shipment, Production, Reports and Controlling each make their
            ' first lookup on the inherited instance. They replace it only inside the block that
            ' adds their branch root.
            Inventory(_oUserPermission)
            ' Sales and Shipment swap the object with their own Release and GetBusinessObject
            ' calls instead of RenewPermissionObject. The effect on the caller's variable is the
            ' same, because both pass it ByRef.
            Sales(_oUserPermission)
            Shipment(_oUserPermission)
            ' Production adds "AppTexProd" under the root. None of its twelve screens is a group,
            ' so it needs only one renewal.
            Production(_oUserPermission)
            Reports(_oUserPermission)
            Controlling(_oUserPermission)
            ' Setup replaces the reference taken above, so what is released here is the instance
            ' left by Controlling.
            Util_ReleaseObject(_oUserPermission)
        Catch ex As Exception
            ' The sections catch their own exceptions, so this mostly sees failures of the calls
            ' made directly in this method.
            Util_GenErrorLog("CreateAuthorizations", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the entry currently described by the object. A failed Add is logged, not thrown, so the
    ''' caller goes on with the next entry. A child is still attempted even when its parent failed
    ''' to add.
    ''' </summary>
    Private Sub AddAuthorization(ByRef pUserPermission As SAPbobsCOM.UserPermissionTree)
        ' A nonzero result and an exception both end in a log entry. Neither reaches the calling
        ' section's Catch, so that section's remaining blocks still run.
        Try
            ' Add returns 0 on success and an error code otherwise. The code and text are read
            ' from oCompany right away, before another DI API call can replace the last error.
            If pUserPermission.Add <> 0 Then
                ' The second and third arguments of Util_GenErrorLog are left out, and the fourth
                ' is the text built from oCompany. Example: a code of -10 with description "abc"
                ' gives "-10 - abc", since & turns the number into text.
                Util_GenErrorLog("Creating Authorization", , , (oCompany.GetLastErrorCode & " - " & oCompany.GetLastErrorDescription))
            End If
        Catch ex As Exception
            ' Logged under "AddAuthorization" rather than the section name. The entry that failed
            ' can only be told from the order of log entries or from the exception text.
            Util_GenErrorLog("AddAuthorization", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the object and takes a new, empty one from oCompany, so no value set for an
    ''' earlier entry carries over into the next Add.
    ''' </summary>
    Private Sub RenewPermissionObject(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        ' Util_GenErrorLog is not used here, so a failure in this release or the next call is left
        ' to the caller's Try. Every caller of this method is inside one.
        Util_ReleaseObject(pUserPer)
        ' The ByRef chain carries this new instance back through the section's own ByRef parameter
        ' to _oUserPermission in CreateAuthorizations. The next section therefore starts from it.
        pUserPer = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserPermissionTree)
    End Sub

#Region "Setup"

    ''' <summary>
    ''' Builds the root "AppTex" and the "AppTexSetup" branch with its groups: Design Management,
    ''' Embroidery, Costing and Manufacturing, Open to Buy, Inventory, Segmentation, UPC blocks,
    ''' Security, Shipment and Error Log. Entries are listed parent before child. Moving a child
    ''' above its parent makes its Add run before the parent exists.
    ''' </summary>
    Private Sub Setup(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        ' An exception anywhere below jumps to the Catch and skips the rest of Setup's entries. A
        ' later run adds those entries, because each block first checks GetByKey.
        Try
            ' Releases the object passed in and takes a new one from oCompany. Through ByRef
            ' the caller's variable now refers to this instance.
            RenewPermissionObject(pUserPer)
            ' GetByKey returns True when an entry with this PermissionID exists, and only then is
            ' the block skipped. The root sets no ParentID, so it sits at the top of the tree.
            If Not pUserPer.GetByKey("AppTex") Then
                ' PermissionID is the key that GetByKey looks up and that every ParentID points
                ' to. Changing this text makes later runs miss the old root and add a second one,
                ' while children added earlier still name the old id.
                pUserPer.PermissionID = "AppTex"
                ' Name is display text only. No lookup in this class reads it, so it can change
                ' without affecting GetByKey or ParentID.
                pUserPer.Name = "Rentevio Shipment"
                ' bou_FullReadNone gives this entry the three levels Full, Read Only and None.
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                ' Reached only when GetByKey found no "AppTex". On a rerun this block is skipped,
                ' and the stored root keeps the name and options it already had.
                AddAuthorization(pUserPer)
            End If
            ' Group node with no FormType of its own; it exists to hold the entries below it.
            If Not pUserPer.GetByKey("AppTexSetup") Then
                ' No RenewPermissionObject comes before this group. The only block before it, the
                ' root, sets no FormType either.
                pUserPer.PermissionID = "AppTexSetup"
                pUserPer.Name = "Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                ' ParentID must equal the PermissionID of an entry already in the database, here
                ' the root added just above.
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            ' Shares the display name "Setup" with its parent. The two are told apart by
            ' PermissionID, and only this one names a screen through FormType.
            If Not pUserPer.GetByKey("AppTexSetupS") Then
                ' From here on, screen blocks follow each other on the same object. Each sets its
                ' own FormType before Add, so the previous block's value does not reach this Add.
                pUserPer.PermissionID = "AppTexSetupS"
                pUserPer.Name = "Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                ' FormType ties the entry to a screen. It must equal the form type of the screen
                ' it controls; if that form type is renamed, it no longer matches this entry.
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SETUP"
                AddAuthorization(pUserPer)
            End If
            ' SQL Server Settings, Reporting Services and Crystal Reports are siblings under
            ' "AppTexSetup". Their relative order does not affect whether any of their Adds can
            ' succeed.
            If Not pUserPer.GetByKey("AppTexSQLSet") Then
                pUserPer.PermissionID = "AppTexSQLSet"
                pUserPer.Name = "SQL Server Settings"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SQLSETUP"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexSSRS") Then
                pUserPer.PermissionID = "AppTexSSRS"
                pUserPer.Name = "Reporting Services Reports Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_REPSERVSETUP"
                AddAuthorization(pUserPer)
            End If
            ' Last of the four screens directly under "AppTexSetup" before the first sub-group.
            ' The next block renews the object because that group sets no FormType.
            If Not pUserPer.GetByKey("AppTexCRS") Then
                pUserPer.PermissionID = "AppTexCRS"
                pUserPer.Name = "Crystal Reports Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_CRSETUP"
                AddAuthorization(pUserPer)
            End If
#Region "Design Mgmt"
            ' Design Management group. The entries down to "Instruction Chart" attach either to it
            ' or to its Workflow and Product Composition sub-groups.
            If Not pUserPer.GetByKey("AppTexDM") Then
                ' The renewal sits inside the If, so the object is replaced only when the group
                ' must be added. When the group exists, the next lookup runs on the instance
                ' GetByKey just loaded.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexDM"
                pUserPer.Name = "Design Management"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                ' Because this parent is "AppTexSetup", Design Management sits inside Setup. It is
                ' not a top-level branch like "AppTexDNC", which names the root.
                pUserPer.ParentID = "AppTexSetup"
                AddAuthorization(pUserPer)
            End If
            ' Follows the group without a renewal. The group block sets no FormType, and this
            ' block sets its own before Add.
            If Not pUserPer.GetByKey("AppTexDMColl") Then
                pUserPer.PermissionID = "AppTexDMColl"
                pUserPer.Name = "Collection"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_COLLECTION"
                AddAuthorization(pUserPer)
            End If
            ' Sub-Collections is the second screen directly under "AppTexDM" before the Workflow
            ' sub-group starts.
            If Not pUserPer.GetByKey("AppTexDMSubColl") Then
                pUserPer.PermissionID = "AppTexDMSubColl"
                pUserPer.Name = "Sub-Collections"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_AMBIENT"
                AddAuthorization(pUserPer)
            End If
#Region "Design Management-Workflow"
            ' The Workflow sub-group must be added before its children "AppTexDMWPhase" and
            ' "AppTexDMWPhaseR".
            If Not pUserPer.GetByKey("AppTexDMWrkfl") Then
                ' When the Sub-Collections block runs, it leaves FormType "VALRABEX_AMBIENT" on
                ' the object. This group sets none, so a new object keeps that value off the group
                ' entry.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexDMWrkfl"
                pUserPer.Name = "Workflow"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                AddAuthorization(pUserPer)
            End If
            ' Phase Master and Phase Routing Template both name "AppTexDMWrkfl". They must stay
            ' below the Workflow block in this method.
            If Not pUserPer.GetByKey("AppTexDMWPhase") Then
                pUserPer.PermissionID = "AppTexDMWPhase"
                pUserPer.Name = "Phase Master"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMWrkfl"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PHASEMASTER"
                AddAuthorization(pUserPer)
            End If
            ' The second Workflow child, with its own FormType that replaces
            ' "VALRABEX_PHASEMASTER" from the block above.
            If Not pUserPer.GetByKey("AppTexDMWPhaseR") Then
                pUserPer.PermissionID = "AppTexDMWPhaseR"
                pUserPer.Name = "Phase Routing Template"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMWrkfl"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PHASEROUTEMP"
                AddAuthorization(pUserPer)
            End If
#End Region
#Region "DESIGN MANGEMENT- PRODUCT COMPOSIOTION"
            ' The Product Composition sub-group must be added before the four entries that name
            ' "AppTexDMPC" as parent.
            If Not pUserPer.GetByKey("AppTexDMPC") Then
                ' The renewal drops "VALRABEX_PHASEROUTEMP", which the last Workflow block leaves
                ' when it runs. Product Composition is a group and sets no FormType.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexDMPC"
                pUserPer.Name = "Product Composition"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                AddAuthorization(pUserPer)
            End If
            ' The first of four children under "AppTexDMPC". The ids of all four start with that
            ' group's id, but only their ParentID places them there.
            If Not pUserPer.GetByKey("AppTexDMPCC") Then
                pUserPer.PermissionID = "AppTexDMPCC"
                pUserPer.Name = "Components"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMPC"
                ' Numeric form types are used the same way as the VALRABEX_ ones; the value only
                ' has to equal the screen's form type.
                pUserPer.UserPermissionForms.FormType = "11109"
                AddAuthorization(pUserPer)
            End If
            ' Care Instruction and Care Instruction Group have separate ids and FormType values,
            ' so each is looked up and added on its own.
            If Not pUserPer.GetByKey("AppTexDMPCCI") Then
                pUserPer.PermissionID = "AppTexDMPCCI"
                pUserPer.Name = "Care Instruction"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMPC"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SIMBOLS"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexDMPCCIg") Then
                pUserPer.PermissionID = "AppTexDMPCCIg"
                pUserPer.Name = "Care Instruction Group"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMPC"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SIMBGRP"
                AddAuthorization(pUserPer)
            End If
            ' The last Product Composition child. The blocks after the region return to parent
            ' "AppTexDM".
            If Not pUserPer.GetByKey("AppTexDMPCCmp") Then
                pUserPer.PermissionID = "AppTexDMPCCmp"
                pUserPer.Name = "Composition"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMPC"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_COMPOSICION"
                AddAuthorization(pUserPer)
            End If
#End Region
            ' After the Product Composition sub-group, entries again name "AppTexDM" directly. The
            ' position inside the method does not decide the parent; ParentID does.
            If Not pUserPer.GetByKey("AppTexDMBrand") Then
                pUserPer.PermissionID = "AppTexDMBrand"
                pUserPer.Name = "Brands"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "11106"
                AddAuthorization(pUserPer)
            End If
            ' POM Definition is a screen under "AppTexDM", set up the same way as Brands above.
            If Not pUserPer.GetByKey("AppTexDMBrPomDef") Then
                pUserPer.PermissionID = "AppTexDMBrPomDef"
                pUserPer.Name = "POM Definition"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_POMDEF"
                AddAuthorization(pUserPer)
            End If
            ' "AppTexDMPomTemp" is looked up here and again in the next block with the same id and
            ' values.
            If Not pUserPer.GetByKey("AppTexDMPomTemp") Then
                pUserPer.PermissionID = "AppTexDMPomTemp"
                pUserPer.Name = "POM Template"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_POMTEMPLETE"
                AddAuthorization(pUserPer)
            End If
            ' Second lookup of "AppTexDMPomTemp". If the block above added it, GetByKey returns
            ' True now and this block is skipped. It runs only when that entry is still absent,
            ' and then tries the same values once more.
            If Not pUserPer.GetByKey("AppTexDMPomTemp") Then
                pUserPer.PermissionID = "AppTexDMPomTemp"
                pUserPer.Name = "POM Template"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_POMTEMPLETE"
                AddAuthorization(pUserPer)
            End If
            ' Design Integration Tools and the entries after it are further screens directly under
            ' "AppTexDM". None of them is a group.
            If Not pUserPer.GetByKey("AppTexDMDSI") Then
                pUserPer.PermissionID = "AppTexDMDSI"
                pUserPer.Name = "Design Integration Tools"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_DESITOOL"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexDMSS") Then
                pUserPer.PermissionID = "AppTexDMSS"
                pUserPer.Name = "Style Status"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SSTATUS"
                AddAuthorization(pUserPer)
            End If
            ' FormType "11196" is numeric like the Components and Brands entries. It is compared
            ' with the screen's form type the same way as the named ones.
            If Not pUserPer.GetByKey("AppTexDMSET") Then
                pUserPer.PermissionID = "AppTexDMSET"
                pUserPer.Name = "Samples Evaluation Types"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "11196"
                AddAuthorization(pUserPer)
            End If
            ' Instruction and Instruction Chart are separate sibling screens. Neither is parent of
            ' the other, although their ids share a prefix.
            If Not pUserPer.GetByKey("AppTexDMInst") Then
                pUserPer.PermissionID = "AppTexDMInst"
                pUserPer.Name = "Instruction"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_INSTRUCTION"
                AddAuthorization(pUserPer)
            End If
            ' The last Design Management child. The next block begins a new group and so renews
            ' the object first.
            If Not pUserPer.GetByKey("AppTexDMInstCh") Then
                pUserPer.PermissionID = "AppTexDMInstCh"
                pUserPer.Name = "Instruction Chart"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_INSCHART"
                AddAuthorization(pUserPer)
            End If
#End Region
#Region "ApptexEmbroidery"
            ' Embroidery group under setup. Logos, Location, Position and Color Way hang under it.
            If Not pUserPer.GetByKey("AppTexEmb") Then
                ' The renewal drops "VALRABEX_INSCHART", which the Instruction Chart block leaves
                ' when it runs. Embroidery - Engraving has no screen of its own.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexEmb"
                pUserPer.Name = "Embroidery - Engraving"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                AddAuthorization(pUserPer)
            End If
            ' The four Embroidery children all name "AppTexEmb". They must come after the group
            ' block above.
            If Not pUserPer.GetByKey("AppTexEmbLog") Then
                pUserPer.PermissionID = "AppTexEmbLog"
                pUserPer.Name = "Logos"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexEmb"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_LOGO"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexEmbLoc") Then
                pUserPer.PermissionID = "AppTexEmbLoc"
                pUserPer.Name = "Location"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexEmb"
                ' Location and Position use numeric form types next to named ones in the same
                ' group. Each value only has to equal its own screen's form type.
                pUserPer.UserPermissionForms.FormType = "11009"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexEmbPos") Then
                pUserPer.PermissionID = "AppTexEmbPos"
                pUserPer.Name = "Position"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexEmb"
                pUserPer.UserPermissionForms.FormType = "11010"
                AddAuthorization(pUserPer)
            End If
            ' Color Way is the last Embroidery child. The next block starts the Costing and
            ' Manufacturing group with a renewal.
            If Not pUserPer.GetByKey("AppTexEmbCol") Then
                pUserPer.PermissionID = "AppTexEmbCol"
                pUserPer.Name = "Color Way"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexEmb"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_EECOLORWAY"
                AddAuthorization(pUserPer)
            End If
#End Region
#Region "Costing and Manufacturing"
            ' Costing and Manufacturing group. Only entries whose ParentID is "AppTexDMCnM" appear
            ' inside it.
            If Not pUserPer.GetByKey("AppTexDMCnM") Then
                ' The renewal drops "VALRABEX_EECOLORWAY", left by Color Way when that block runs,
                ' before this screenless group is filled.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexDMCnM"
                pUserPer.Name = "Costing and Manufacturing"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                AddAuthorization(pUserPer)
            End If
            ' The eleven blocks from Sub Operations to Priority all name "AppTexDMCnM" and must
            ' stay below this group's block.
            If Not pUserPer.GetByKey("AppTexDMCnMSO") Then
                pUserPer.PermissionID = "AppTexDMCnMSO"
                pUserPer.Name = "Sub Operations"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "11174"
                AddAuthorization(pUserPer)
            End If
            ' Sub Operations Template is a separate entry from Sub Operations above, with its own
            ' id and form type.
            If Not pUserPer.GetByKey("AppTexDMCnMSOT") Then
                pUserPer.PermissionID = "AppTexDMCnMSOT"
                pUserPer.Name = "Sub Operations Template"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SUBOPERTEMP"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexDMCnMOT") Then
                pUserPer.PermissionID = "AppTexDMCnMOT"
                pUserPer.Name = "Operations Template"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_OPERTEMPLATE"
                AddAuthorization(pUserPer)
            End If
            ' Costs Schemas and the screens after it in this group have no order among themselves
            ' that Add depends on.
            If Not pUserPer.GetByKey("AppTexDMCnMCS") Then
                pUserPer.PermissionID = "AppTexDMCnMCS"
                pUserPer.Name = "Costs Schemas"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SCHEMA"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexDMCnMRST") Then
                pUserPer.PermissionID = "AppTexDMCnMRST"
                pUserPer.Name = "Resource Types"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "11122"
                AddAuthorization(pUserPer)
            End If
            ' Production Progress Codes uses a numeric form type, like several other entries in
            ' this group.
            If Not pUserPer.GetByKey("AppTexDMCnMPPC") Then
                pUserPer.PermissionID = "AppTexDMCnMPPC"
                pUserPer.Name = "Production Progress Codes"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "11127"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexDMCnMPSHIFT") Then
                pUserPer.PermissionID = "AppTexDMCnMPSHIFT"
                pUserPer.Name = "Shifts"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SHIFTS"
                AddAuthorization(pUserPer)
            End If
            ' Non Productive Time is another sibling screen under "AppTexDMCnM".
            If Not pUserPer.GetByKey("AppTexDMCnMPNPT") Then
                pUserPer.PermissionID = "AppTexDMCnMPNPT"
                pUserPer.Name = "Non Productive Time"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "11260"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexDMCnMOWO") Then
                pUserPer.PermissionID = "AppTexDMCnMOWO"
                pUserPer.Name = "Work Center(Production)"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "11123"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexDMCnMRSC") Then
                pUserPer.PermissionID = "AppTexDMCnMRSC"
                pUserPer.Name = "Resources"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_RESOURCE"
                AddAuthorization(pUserPer)
            End If
            ' Priority is the last of the eleven entries under "AppTexDMCnM". The blocks after it
            ' name "AppTexSetup".
            If Not pUserPer.GetByKey("AppTexDMCnMPrio") Then
                pUserPer.PermissionID = "AppTexDMCnMPrio"
                pUserPer.Name = "Priority"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexDMCnM"
                pUserPer.UserPermissionForms.FormType = "11136"
                AddAuthorization(pUserPer)
            End If
            ' These entries carry the "AppTexDMCnM" prefix but are parented to "AppTexSetup". They
            ' therefore appear beside Costing and Manufacturing, not inside it. Placement follows
            ' ParentID, never the id prefix.
            If Not pUserPer.GetByKey("AppTexDMCnMMnt") Then
                pUserPer.PermissionID = "AppTexDMCnMMnt"
                pUserPer.Name = "Maintenance"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_MAINT_DB"
                AddAuthorization(pUserPer)
            End If
            ' Document Numbering sits beside the groups under "AppTexSetup", though its id carries
            ' the Costing prefix.
            If Not pUserPer.GetByKey("AppTexDMCnMDoc") Then
                pUserPer.PermissionID = "AppTexDMCnMDoc"
                pUserPer.Name = "Document Numbering"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_DOCNUMNRTLIST"
                AddAuthorization(pUserPer)
            End If
            ' Allocation Setup is a setup screen. It is separate from the "AppTexAllocation" group
            ' that the Sales section adds under "AppTexSales".
            If Not pUserPer.GetByKey("AppTexDMCnMAlloc") Then
                pUserPer.PermissionID = "AppTexDMCnMAlloc"
                pUserPer.Name = "Allocation Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_ALLOCCSETUP"
                AddAuthorization(pUserPer)
            End If

            ' Manager is the last of the four setup-level screens with the "AppTexDMCnM" prefix.
            If Not pUserPer.GetByKey("AppTexDMCnMang") Then
                pUserPer.PermissionID = "AppTexDMCnMang"
                pUserPer.Name = "Manager"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_ODBCMANAGER"
                AddAuthorization(pUserPer)
            End If
            ' Setup-side Open to Buy group. It is separate from "AppTexPlanOTB", which the
            ' Planning section adds under "AppTexPlan".
            If Not pUserPer.GetByKey("AppTexOTB") Then
                ' The renewal drops "VALRABEX_ODBCMANAGER", which Manager leaves when that block
                ' runs. Open to Buy and Merchandise Planning is a group without a screen.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexOTB"
                pUserPer.Name = "Open to Buy and Merchandise Planning"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                AddAuthorization(pUserPer)
            End If
            ' OTB Group and OTB Categories both name "AppTexOTB". They depend on the group added
            ' just above.
            If Not pUserPer.GetByKey("AppTexOTBGrp") Then
                pUserPer.PermissionID = "AppTexOTBGrp"
                pUserPer.Name = "OTB Group"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexOTB"
                pUserPer.UserPermissionForms.FormType = "11203"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexOTBCat") Then
                pUserPer.PermissionID = "AppTexOTBCat"
                pUserPer.Name = "OTB Categories"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexOTB"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_OTBCAT"
                AddAuthorization(pUserPer)
            End If
#End Region
#Region "Costing and Manufacturing"
            ' This second region carries the same label as the earlier one, but both of its
            ' entries name "AppTexSetup". Region labels only fold code in the editor and do not
            ' shape the tree.
            If Not pUserPer.GetByKey("AppTexDMCnMQStyle") Then
                pUserPer.PermissionID = "AppTexDMCnMQStyle"
                pUserPer.Name = "Quick Style Creation / Update"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                ' This form type holds dots instead of the VALRABEX_ pattern. It still has to
                ' equal the screen's form type as written.
                pUserPer.UserPermissionForms.FormType = "VALRABEX.Shipment.StyleMigrationwizard"
                AddAuthorization(pUserPer)
            End If
            ' Factor Setup is a setup-level screen. It is separate from "AppTexFactoring" and
            ' "AppTexFactAssign", which the Sales section adds.
            If Not pUserPer.GetByKey("AppTexDMCnMFactor") Then
                pUserPer.PermissionID = "AppTexDMCnMFactor"
                pUserPer.Name = "Factor Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_FACTOR_SETUP"
                AddAuthorization(pUserPer)
            End If
#End Region
#Region "Inventory"
            ' "AppTexSetInv" is the setup-side Inventory group. It is a separate entry from
            ' "AppTexInv" in the Inventory section, so children must name the one they belong to.
            If Not pUserPer.GetByKey("AppTexSetInv") Then
                ' The renewal drops "VALRABEX_FACTOR_SETUP", left by Factor Setup when that block
                ' runs, before this group entry is filled.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexSetInv"
                pUserPer.Name = "Inventory"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                AddAuthorization(pUserPer)
            End If
            ' The nine screens from Size Group to Variable Equivalence Master all name
            ' "AppTexSetInv". Items Segmentation and UPC Block Management also sit under it.
            If Not pUserPer.GetByKey("AppTexSetInvSZ") Then
                pUserPer.PermissionID = "AppTexSetInvSZ"
                pUserPer.Name = "Size Group"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                pUserPer.UserPermissionForms.FormType = "11060"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexSetInvPL") Then
                pUserPer.PermissionID = "AppTexSetInvPL"
                pUserPer.Name = "Product Lines"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PRODLINE"
                AddAuthorization(pUserPer)
            End If
            ' Product Groups, Divisions, Years and UPC Labels use numeric form types. They are
            ' siblings, so their order among themselves does not matter.
            If Not pUserPer.GetByKey("AppTexSetInvPG") Then
                pUserPer.PermissionID = "AppTexSetInvPG"
                pUserPer.Name = "Product Groups"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                pUserPer.UserPermissionForms.FormType = "11020"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexSetInvDiv") Then
                pUserPer.PermissionID = "AppTexSetInvDiv"
                pUserPer.Name = "Divisions"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                pUserPer.UserPermissionForms.FormType = "11003"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexSetInvYrs") Then
                pUserPer.PermissionID = "AppTexSetInvYrs"
                pUserPer.Name = "Years"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                pUserPer.UserPermissionForms.FormType = "11022"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexSetInvUPC") Then
                pUserPer.PermissionID = "AppTexSetInvUPC"
                pUserPer.Name = "UPC Labels"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                pUserPer.UserPermissionForms.FormType = "11075"
                AddAuthorization(pUserPer)
            End If
            ' Size Equivalence Dimensions and Size Equivalence Master are separate entries with
            ' different form types, one numeric and one named.
            If Not pUserPer.GetByKey("AppTexSetInvSED") Then
                pUserPer.PermissionID = "AppTexSetInvSED"
                pUserPer.Name = "Size Equivalence Dimensions"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                pUserPer.UserPermissionForms.FormType = "11004"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexSetInvSEM") Then
                pUserPer.PermissionID = "AppTexSetInvSEM"
                pUserPer.Name = "Size Equivalence Master"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SIZEEQUIV"
                AddAuthorization(pUserPer)
            End If
            ' The last of the nine setup Inventory screens. Segmentation follows with a renewal
            ' because it is a group.
            If Not pUserPer.GetByKey("AppTexSetInvVEM") Then
                pUserPer.PermissionID = "AppTexSetInvVEM"
                pUserPer.Name = "Variable Equivalence Master"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_VAREQUIV"
                AddAuthorization(pUserPer)
            End If
#End Region
#Region "Segmentation"

            ' Items Segmentation sits under the setup Inventory group, so it must come after
            ' "AppTexSetInv" is added.
            If Not pUserPer.GetByKey("AppTexSeg") Then
                ' The renewal drops "VALRABEX_VAREQUIV", which the block above leaves when it
                ' runs. Items Segmentation sets no FormType.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexSeg"
                pUserPer.Name = "Items Segmentation"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetInv"
                AddAuthorization(pUserPer)
            End If
            ' Shipment Groups, Shipment Color, Shipment Scale and Shipment Variable all name
            ' "AppTexSeg". They rely on the Segmentation group added just above.
            If Not pUserPer.GetByKey("AppTexATGrp") Then
                pUserPer.PermissionID = "AppTexATGrp"
                pUserPer.Name = "Shipment Groups"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                ' Property order does not matter here; only setting all of them before Add does.
                pUserPer.UserPermissionForms.FormType = "VALRABEX_APPTEXGRPS"
                pUserPer.ParentID = "AppTexSeg"
                AddAuthorization(pUserPer)
            End If
            ' This id begins with "AppOne", not "AppTex". GetByKey, PermissionID and any child's
            ' ParentID must all use it exactly as written.
            If Not pUserPer.GetByKey("AppOneCol") Then
                pUserPer.PermissionID = "AppOneCol"
                pUserPer.Name = "Shipment Color"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_COL"
                pUserPer.ParentID = "AppTexSeg"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexScl") Then
                pUserPer.PermissionID = "AppTexScl"
                pUserPer.Name = "Shipment Scale"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SCL"
                pUserPer.ParentID = "AppTexSeg"
                AddAuthorization(pUserPer)
            End If
            ' Shipment Variable is the last Segmentation child. Its FormType is replaced by the
            ' renewal in the next block.
            If Not pUserPer.GetByKey("AppTexVar") Then
                pUserPer.PermissionID = "AppTexVar"
                pUserPer.Name = "Shipment Variable"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_VAR"
                pUserPer.ParentID = "AppTexSeg"
                AddAuthorization(pUserPer)
            End If
#End Region
            If Not pUserPer.GetByKey("AppTexUPCMng") Then
                ' The renewal drops "VALRABEX_VAR" before this group is filled. UPC Block
                ' Management is parented to the setup Inventory group, not to Segmentation.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexUPCMng"
                pUserPer.Name = "UPC Block Management"
                pUserPer.ParentID = "AppTexSetInv"
                AddAuthorization(pUserPer)
            End If
            ' Both UPC children below carry the display name "UPC Block Setup". They are kept
            ' apart by PermissionID and by their different FormType values.
            If Not pUserPer.GetByKey("AppTexUPCB") Then
                pUserPer.PermissionID = "AppTexUPCB"
                pUserPer.Name = "UPC Block Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_UPCBLOCK"
                pUserPer.ParentID = "AppTexUPCMng"
                AddAuthorization(pUserPer)
            End If
            ' The second child of "AppTexUPCMng". It follows its sibling without a renewal because
            ' it sets its own FormType.
            If Not pUserPer.GetByKey("AppTexUPCBL") Then
                pUserPer.PermissionID = "AppTexUPCBL"
                pUserPer.Name = "UPC Block Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_UPCCLEAN"
                pUserPer.ParentID = "AppTexUPCMng"
                AddAuthorization(pUserPer)
            End If
#Region "Security"
            ' A single screen entry directly under setup, with no group of its own.
            If Not pUserPer.GetByKey("ATSetSec") Then
                ' No renewal here. Security sets its own FormType, which replaces
                ' "VALRABEX_UPCCLEAN" from the block above before Add.
                pUserPer.PermissionID = "ATSetSec"
                pUserPer.Name = "Security"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SECURITY"
                pUserPer.ParentID = "AppTexSetup"
                AddAuthorization(pUserPer)
            End If
#End Region
#Region "Logistics Setup"
            ' "AppTexSetShip" is the setup-side shipment group. "AppTexShipment" in the Shipment
            ' section has the same display name but is a separate entry under the root.
            If Not pUserPer.GetByKey("AppTexSetShip") Then
                ' The renewal drops "VALRABEX_SECURITY", which Security leaves when that block
                ' runs, before this screenless group entry is filled.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexSetShip"
                pUserPer.Name = "Shipment Management"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSetup"
                AddAuthorization(pUserPer)
            End If
            ' Container Setup, Container Master and Port Of Entry all name "AppTexSetShip". They
            ' need this group to exist first.
            If Not pUserPer.GetByKey("AppTexSetShipCon") Then
                pUserPer.PermissionID = "AppTexSetShipCon"
                pUserPer.Name = "Container Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_CNTMS"
                pUserPer.ParentID = "AppTexSetShip"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexSetShipConM") Then
                pUserPer.PermissionID = "AppTexSetShipConM"
                pUserPer.Name = "Container Master"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_CPKG"
                pUserPer.ParentID = "AppTexSetShip"
                AddAuthorization(pUserPer)
            End If
            ' Port Of Entry uses a numeric form type. It is the last child of the setup shipment
            ' group.
            If Not pUserPer.GetByKey("AppTexSetShipConP") Then
                pUserPer.PermissionID = "AppTexSetShipConP"
                pUserPer.Name = "Port Of Entry"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "11276"
                pUserPer.ParentID = "AppTexSetShip"
                AddAuthorization(pUserPer)

            End If
#End Region
            ' Error Log is the last entry in Setup. It hangs directly under "AppTexSetup", so it
            ' only needs that entry and may sit anywhere after it.
            If Not pUserPer.GetByKey("AppTexLog") Then
                pUserPer.PermissionID = "AppTexLog"
                pUserPer.Name = "Error Log"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_LOG"
                pUserPer.ParentID = "AppTexSetup"
                AddAuthorization(pUserPer)
            End If
        Catch ex As Exception
            ' The object is released before logging. DesignandConcept, which runs next, begins
            ' with RenewPermissionObject and so takes a new instance in any case.
            Util_ReleaseObject(pUserPer)
            ' The section name is passed as the first argument, so a log entry shows which section
            ' stopped early.
            Util_GenErrorLog("Setup", ex)
        End Try
    End Sub

#End Region

#Region "DesignandConcept"
    ''' <summary>
    ''' Design and Concept branch directly under the root. It needs the "AppTex" entry added by
    ''' Setup.
    ''' </summary>
    Private Sub DesignandConcept(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        ' Any exception below skips the rest of this section only. The Catch logs it under
        ' "DesignandConcept".
        Try
            ' Like Setup, releases the current instance, takes a new one and leaves it in the
            ' caller's variable.
            RenewPermissionObject(pUserPer)
            ' Design and Concept is a top-level branch. Its ParentID is the root, unlike
            ' "AppTexDM" in Setup, which sits under "AppTexSetup".
            If Not pUserPer.GetByKey("AppTexDNC") Then
                pUserPer.PermissionID = "AppTexDNC"
                pUserPer.Name = "Design and Concept"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            ' Mood Board and Design Option both name "AppTexDNC" and follow that group in this
            ' method.
            If Not pUserPer.GetByKey("AppTexDNCMB") Then
                pUserPer.PermissionID = "AppTexDNCMB"
                pUserPer.Name = "Mood Board"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_MOODBOARD"
                pUserPer.ParentID = "AppTexDNC"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexDNCDO") Then
                pUserPer.PermissionID = "AppTexDNCDO"
                pUserPer.Name = "Design Option"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                ' This FormType does not follow the VALRABEX_ pattern, but it still has to equal
                ' the screen's form type exactly.
                pUserPer.UserPermissionForms.FormType = "frmModelDesign"
                pUserPer.ParentID = "AppTexDNC"
                AddAuthorization(pUserPer)
            End If

        Catch ex As Exception
            ' Releases the object and logs under this section's name; later sections still run.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("DesignandConcept", ex)
        End Try
    End Sub
#End Region

#Region "Raw Materials"
    ''' <summary>
    ''' Raw Materials branch under the root, with one screen entry below it.
    ''' </summary>
    Private Sub RawMaterials(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        ' Raw Materials uses the same shape as Design and Concept: a renewal, one group and one
        ' screen below it.
        Try
            RenewPermissionObject(pUserPer)
            ' The first lookup runs on the new instance from RenewPermissionObject.
            If Not pUserPer.GetByKey("AppTexRM") Then
                pUserPer.PermissionID = "AppTexRM"
                pUserPer.Name = "Raw Materials"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            ' Drag and Drop Mood Board is a separate entry from "AppTexDNCMB" in Design and
            ' Concept. Each has its own id and form type.
            If Not pUserPer.GetByKey("AppTexRMGrid") Then
                pUserPer.PermissionID = "AppTexRMGrid"
                pUserPer.Name = "Drag and Drop Mood Board"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_RAWGRID"
                pUserPer.ParentID = "AppTexRM"
                AddAuthorization(pUserPer)
            End If
        Catch ex As Exception
            ' The next section, Planning, also begins with RenewPermissionObject. It does not make
            ' its first lookup on this instance.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("RawMaterials", ex)
        End Try
    End Sub
#End Region

#Region "Planning"
    ''' <summary>
    ''' Planning branch under the root. Its entries sit directly under "AppTexPlan".
    ''' </summary>
    Private Sub Planning(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        Try
            ' The renewal replaces whatever instance RawMaterials left before the first lookup.
            RenewPermissionObject(pUserPer)
            ' "AppTexPlan" sits directly under the root. Its three screens follow it without
            ' further renewals, since each sets its own FormType.
            If Not pUserPer.GetByKey("AppTexPlan") Then
                pUserPer.PermissionID = "AppTexPlan"
                pUserPer.Name = "Planning"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexPlanRange") Then
                pUserPer.PermissionID = "AppTexPlanRange"
                pUserPer.Name = "Range Plan"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_RANGEP"
                pUserPer.ParentID = "AppTexPlan"
                AddAuthorization(pUserPer)
            End If
            ' OTB Setup is a screen directly under Planning. It is not related through ParentID to
            ' the setup group "AppTexOTB".
            If Not pUserPer.GetByKey("AppTexPlanOTB") Then
                pUserPer.PermissionID = "AppTexPlanOTB"
                pUserPer.Name = "OTB Setup"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_OTBSET1"
                pUserPer.ParentID = "AppTexPlan"
                AddAuthorization(pUserPer)
            End If
            ' Open to Buy Planning is the last Planning screen.
            If Not pUserPer.GetByKey("AppTexPlanReco") Then
                pUserPer.PermissionID = "AppTexPlanReco"
                pUserPer.Name = "Open to Buy Planning"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_OBTRECOM"
                pUserPer.ParentID = "AppTexPlan"
                AddAuthorization(pUserPer)
            End If
        Catch ex As Exception
            ' Planning's Catch logs under "Planning". Approvals then renews at its start.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("Planning", ex)
        End Try
    End Sub
#End Region

#Region "Approvals"
    ''' <summary>
    ''' Approvals branch under the root, holding the model and logo approval screens.
    ''' </summary>
    Private Sub Approvals(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        Try
            ' The last section that renews before its first lookup.
            RenewPermissionObject(pUserPer)
            ' Approvals sits under the root and holds two screens, so it needs no renewal after
            ' this group block.
            If Not pUserPer.GetByKey("AppTexAppr") Then
                pUserPer.PermissionID = "AppTexAppr"
                pUserPer.Name = "Approvals"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexApprModel") Then
                pUserPer.PermissionID = "AppTexApprModel"
                pUserPer.Name = "Model Approval"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_MODAPPROVED"
                pUserPer.ParentID = "AppTexAppr"
                AddAuthorization(pUserPer)
            End If
            ' Logos Appoval has its own FormType, which replaces "VALRABEX_MODAPPROVED" from the
            ' block above before Add.
            If Not pUserPer.GetByKey("AppTexApprLogo") Then
                pUserPer.PermissionID = "AppTexApprLogo"
                pUserPer.Name = "Logos Appoval"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_APPROVAL"
                pUserPer.ParentID = "AppTexAppr"
                AddAuthorization(pUserPer)
            End If
        Catch ex As Exception
            ' Logged under "Approvals". Inventory starts from whatever instance this section left
            ' in the variable.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("Approvals", ex)
        End Try
    End Sub
#End Region

#Region "Inventory"

    ''' <summary>
    ''' Unlike the sections above, this one takes no new instance at the start. It goes on with the
    ''' one Approvals left in the variable, and renews it only before adding an entry with no screen.
    ''' </summary>
    Private Sub Inventory(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        Try
            ' This first lookup runs on the instance Approvals left. When "AppTexInv" is missing,
            ' the object is replaced before its fields are set.
            If Not pUserPer.GetByKey("AppTexInv") Then
                RenewPermissionObject(pUserPer)
                ' "AppTexInv" is the section's branch under the root. It is a different entry from
                ' the setup group "AppTexSetInv" and the reports group "AppTexRPI".
                pUserPer.PermissionID = "AppTexInv"
                pUserPer.Name = "Inventory"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            ' Item Master Data follows directly and sets its own FormType, so it needs no renewal.
            If Not pUserPer.GetByKey("AppTexItMas") Then
                pUserPer.PermissionID = "AppTexItMas"
                pUserPer.Name = "Item Master Data"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_ITEMMASTER"
                pUserPer.ParentID = "AppTexInv"
                AddAuthorization(pUserPer)
            End If
            ' Matrix Prices List is the second screen directly under "AppTexInv".
            If Not pUserPer.GetByKey("AppTexMatPrice") Then
                pUserPer.PermissionID = "AppTexMatPrice"
                pUserPer.Name = "Matrix Prices List"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PRICEMATRIX"
                pUserPer.ParentID = "AppTexInv"
                AddAuthorization(pUserPer)
            End If
            ' The PrePacks group must precede "AppTexPrePackAdd", which names it as parent.
            If Not pUserPer.GetByKey("AppTexPrePack") Then
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexPrePack"
                pUserPer.Name = "PrePacks"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexInv"
                AddAuthorization(pUserPer)
            End If
            ' Create PrePacks names "AppTexPrePack" and sets its own FormType on the object the
            ' group block used.
            If Not pUserPer.GetByKey("AppTexPrePackAdd") Then
                pUserPer.PermissionID = "AppTexPrePackAdd"
                pUserPer.Name = "Create PrePacks"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PREPACKS"
                pUserPer.ParentID = "AppTexPrePack"
                AddAuthorization(pUserPer)
            End If
            ' The Item Management group must precede "AppTexBPCtlog".
            If Not pUserPer.GetByKey("AppTexIteMngMnt") Then
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexIteMngMnt"
                pUserPer.Name = "Item Management"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexInv"
                AddAuthorization(pUserPer)
            End If
            ' Business Partner Catalog Numbers is the only child of "AppTexIteMngMnt" added here.
            If Not pUserPer.GetByKey("AppTexBPCtlog") Then
                pUserPer.PermissionID = "AppTexBPCtlog"
                pUserPer.Name = "Business Partner Catalog Numbers"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_BPCATNO"
                pUserPer.ParentID = "AppTexIteMngMnt"
                AddAuthorization(pUserPer)
            End If

            ' UPC Label Printing is a group. The renewal drops "VALRABEX_BPCATNO", which the block
            ' above leaves when it runs.
            If Not pUserPer.GetByKey("AppTexUPCPrint") Then
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexUPCPrint"
                pUserPer.Name = "UPC Label Printing"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexInv"
                AddAuthorization(pUserPer)
            End If
            ' Labels is the only child of "AppTexUPCPrint". It is a separate entry from
            ' "AppTexSetInvUPC" in Setup.
            If Not pUserPer.GetByKey("AppTexUPCPrintLabels") Then
                pUserPer.PermissionID = "AppTexUPCPrintLabels"
                pUserPer.Name = "Labels"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_UPCLABELS"
                pUserPer.ParentID = "AppTexUPCPrint"
                AddAuthorization(pUserPer)
            End If
#Region "Pickpack and Delivery"


            ' The Pick and Pack group holds the delivery wizard, packaging wizard and departments
            ' screens. Their ids differ ("AppTexDelWiz" and "AppOTexDelWiz"), so both are added.
            If Not pUserPer.GetByKey("AppTexPickPack") Then
                ' The renewal drops "VALRABEX_UPCLABELS", left by the Labels block, before the
                ' Pick and Pack group is filled.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexPickPack"
                pUserPer.Name = "Pick and Pack"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexInv"
                AddAuthorization(pUserPer)
            End If
            ' Delivery Wizard, Packaging Wizard and Business Partners Departments all name
            ' "AppTexPickPack".
            If Not pUserPer.GetByKey("AppTexDelWiz") Then
                pUserPer.PermissionID = "AppTexDelWiz"
                pUserPer.Name = "Delivery Wizard"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_DELIVERYWIZ"
                pUserPer.ParentID = "AppTexPickPack"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppOTexDelWiz") Then
                pUserPer.PermissionID = "AppOTexDelWiz"
                pUserPer.Name = "Packaging Wizard"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PACKWIZ"
                pUserPer.ParentID = "AppTexPickPack"
                AddAuthorization(pUserPer)
            End If
            ' The last Inventory screen. Sales makes its first lookup on the instance left after
            ' this block.
            If Not pUserPer.GetByKey("AppTexBPDepts") Then
                pUserPer.PermissionID = "AppTexBPDepts"
                pUserPer.Name = "Business Partners Departments"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_BPDEPTS"
                pUserPer.ParentID = "AppTexPickPack"
                AddAuthorization(pUserPer)
            End If
#End Region
        Catch ex As Exception
            ' Logged under "Inventory". The release does not stop the Sales section from running
            ' next.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("Inventory", ex)
        End Try
    End Sub

#End Region

#Region "Sales"
    ''' <summary>
    ''' Sales - A/R branch under the root. Only when the root is missing is the object swapped for a
    ''' new one.
    ''' </summary>
    Private Sub Sales(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        Try
            ' The lookup runs on the instance Inventory left. The object is only swapped when
            ' "AppTexSales" must be added.
            If Not pUserPer.GetByKey("AppTexSales") Then
                ' Before the section root is added, the current instance is released and a new one
                ' is taken from oCompany, so this Add starts from a newly created object. When the
                ' root already exists, the instance loaded by GetByKey goes on to the next lookup
                ' unchanged.
                Util_ReleaseObject(pUserPer)
                pUserPer = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserPermissionTree)
                pUserPer.PermissionID = "AppTexSales"
                pUserPer.Name = "Sales - A/R"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            ' Allocation hierarchy: "AppTexAllocation" holds "AppTexWIPAlloc" and
            ' "AppTexINVAlloc", which hold the document and wizard screens. Keep this top-down
            ' order.
            If Not pUserPer.GetByKey("AppTexAllocation") Then
                ' No renewal before this group. When "AppTexSales" was just added, the object is
                ' the new one from above and no FormType was set on it in this section.
                pUserPer.PermissionID = "AppTexAllocation"
                pUserPer.Name = "Allocation"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSales"
                AddAuthorization(pUserPer)
            End If
            ' Wip Allocation is also added without a renewal. It follows Allocation, which sets no
            ' FormType either.
            If Not pUserPer.GetByKey("AppTexWIPAlloc") Then
                pUserPer.PermissionID = "AppTexWIPAlloc"
                pUserPer.Name = "Wip Allocation"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexAllocation"
                AddAuthorization(pUserPer)
            End If
            ' Allocation Document WIP and Allocation WIP Wizard both name "AppTexWIPAlloc". They
            ' need that group from the block above.
            If Not pUserPer.GetByKey("AppTexWIPAllocDoc") Then
                pUserPer.PermissionID = "AppTexWIPAllocDoc"
                pUserPer.Name = "Allocation Document WIP"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_AllocMnUDO"
                pUserPer.ParentID = "AppTexWIPAlloc"
                AddAuthorization(pUserPer)
            End If

            If Not pUserPer.GetByKey("AppTexWIPAllocWiz") Then
                pUserPer.PermissionID = "AppTexWIPAllocWiz"
                pUserPer.Name = "Allocation WIP Wizard"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_AllocMnWzd"
                pUserPer.ParentID = "AppTexWIPAlloc"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexINVAlloc") Then
                ' The renewal drops "VALRABEX_AllocMnWzd", left by the wizard block, before Stock
                ' Allocation is filled without a FormType.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexINVAlloc"
                pUserPer.Name = "Stock Allocation"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexAllocation"
                AddAuthorization(pUserPer)
            End If
            ' Allocation Stock Transfer Document is the first of two children of "AppTexINVAlloc".
            If Not pUserPer.GetByKey("AppTexINVAllocST") Then
                pUserPer.PermissionID = "AppTexINVAllocST"
                pUserPer.Name = "Allocation Stock Transfer Document"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_ALLOCT"
                pUserPer.ParentID = "AppTexINVAlloc"
                AddAuthorization(pUserPer)
            End If

            ' Display names need not be unique; entries are told apart by PermissionID, and each
            ' one here has its own FormType.
            If Not pUserPer.GetByKey("AppTexINVAllocWiz") Then
                pUserPer.PermissionID = "AppTexINVAllocWiz"
                pUserPer.Name = "Allocation Stock Transfer Document"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_ALLOCTWZSTOCK"
                pUserPer.ParentID = "AppTexINVAlloc"
                AddAuthorization(pUserPer)
            End If
            ' The Factoring group under Sales must precede "AppTexFactAssign".
            If Not pUserPer.GetByKey("AppTexFactoring") Then
                ' The renewal drops "VALRABEX_ALLOCTWZSTOCK", which the block above leaves when it
                ' runs. Factoring is a screenless group.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexFactoring"
                pUserPer.Name = "Factoring"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexSales"
                AddAuthorization(pUserPer)
            End If
            ' Factor Assignment names "AppTexFactoring". It is separate from the setup screen
            ' "AppTexDMCnMFactor".
            If Not pUserPer.GetByKey("AppTexFactAssign") Then
                pUserPer.PermissionID = "AppTexFactAssign"
                pUserPer.Name = "Factor Assignment"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_FACAS1"
                pUserPer.ParentID = "AppTexFactoring"

                AddAuthorization(pUserPer)
            End If

        Catch ex As Exception
            ' Logged under "Sales". Shipment then makes its first lookup on the instance left in
            ' the variable.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("Sales", ex)
        End Try
    End Sub
#End Region

#Region "Shipment"
    ''' <summary>
    ''' Shipment branch under the root, using the same swap-on-missing-root pattern as Sales.
    ''' </summary>
    Private Sub Shipment(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        Try
            ' When "AppTexShipment" exists, the instance loaded by GetByKey is reused for the two
            ' screens below.
            If Not pUserPer.GetByKey("AppTexShipment") Then
                Util_ReleaseObject(pUserPer)
                pUserPer = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserPermissionTree)
                pUserPer.PermissionID = "AppTexShipment"
                pUserPer.Name = "Shipment Management"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            ' Both screens sit directly under "AppTexShipment". Neither is a group, so no renewal
            ' is needed between them.
            If Not pUserPer.GetByKey("AppTexCntr") Then
                pUserPer.PermissionID = "AppTexCntr"
                pUserPer.Name = "Shipments and Containers"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_CNTM"
                pUserPer.ParentID = "AppTexShipment"
                AddAuthorization(pUserPer)
            End If
            ' Shipments and Containers List sets its own FormType, replacing "VALRABEX_CNTM" from
            ' the block above.
            If Not pUserPer.GetByKey("AppTexCntrList") Then
                pUserPer.PermissionID = "AppTexCntrList"
                pUserPer.Name = "Shipments and Containers List"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SHPLIST"
                pUserPer.ParentID = "AppTexShipment"
                AddAuthorization(pUserPer)
            End If
        Catch ex As Exception
            ' Logged under "Shipment". Production starts from the instance left in the variable.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("Shipment", ex)
        End Try
    End Sub
#End Region

#Region "Production"
    ''' <summary>
    ''' Production branch under the root. It looks up its root with the instance left by Shipment,
    ''' and every screen sits directly under "AppTexProd".
    ''' </summary>
    Private Sub Production(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        Try
            ' The lookup runs on the instance Shipment left. The renewal inside the If drops the
            ' last FormType that Shipment set before this screenless group is added.
            If Not pUserPer.GetByKey("AppTexProd") Then
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexProd"
                pUserPer.Name = "Production"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            ' Twelve screens follow, each naming "AppTexProd". As siblings, their order has no
            ' effect on whether any Add can succeed.
            If Not pUserPer.GetByKey("AppTexProBOM") Then
                pUserPer.PermissionID = "AppTexProBOM"
                pUserPer.Name = "Bill of Materials"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_BOM"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexProWiz") Then
                pUserPer.PermissionID = "AppTexProWiz"
                pUserPer.Name = "Cut Ticket Generation Wizard"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_CUTTFOLIO"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            ' AF Production Order, like the screens around it, sets only its own FormType over the
            ' previous one.
            If Not pUserPer.GetByKey("AppTexProOrd") Then
                pUserPer.PermissionID = "AppTexProOrd"
                pUserPer.Name = "AF Production Order"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_MANU_ORDER"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexProSch") Then
                pUserPer.PermissionID = "AppTexProSch"
                pUserPer.Name = "Production Schedule"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SEARCHPL"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexProCol") Then
                pUserPer.PermissionID = "AppTexProCol"
                pUserPer.Name = "Product Data Collection"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PROD_DATACOL"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexProSend") Then
                pUserPer.PermissionID = "AppTexProSend"
                pUserPer.Name = "Send Out Operation"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SEND_OPER"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            ' Bar Code Printing is a separate entry from "AppTexUPCPrintLabels" in Inventory, with
            ' its own id and form type.
            If Not pUserPer.GetByKey("AppTexProBCPrint") Then
                pUserPer.PermissionID = "AppTexProBCPrint"
                pUserPer.Name = "Bar Code Printing"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_BCPRINT"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexProMR") Then
                pUserPer.PermissionID = "AppTexProMR"
                pUserPer.Name = "Material Requirement"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PARAMMR"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexProCostWiz") Then
                pUserPer.PermissionID = "AppTexProCostWiz"
                pUserPer.Name = "Costs Wizard"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_COSTWIZ"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexProPrice") Then
                pUserPer.PermissionID = "AppTexProPrice"
                pUserPer.Name = "Supplier Price List"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SENDPRICE"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexProReWork") Then
                pUserPer.PermissionID = "AppTexProReWork"
                pUserPer.Name = "Rework Bad Qty"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_REWORK"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If
            ' BoM Mass Replace/Update is the last Production screen. Reports starts its lookup on
            ' the instance left after it.
            If Not pUserPer.GetByKey("AppTexProBoMUp") Then
                pUserPer.PermissionID = "AppTexProBoMUp"
                pUserPer.Name = "BoM Mass Replace/Update"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PRO_BOM_UP"
                pUserPer.ParentID = "AppTexProd"
                AddAuthorization(pUserPer)
            End If

        Catch ex As Exception
            ' Logged under "Production". Reports then runs with the variable as this section left
            ' it.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("Production", ex)
        End Try
    End Sub
#End Region

#Region "Reports"
    ''' <summary>
    ''' Reports root. "AppTexRP" is also the parent of Controlling, which is why Reports runs first.
    ''' </summary>
    Private Sub Reports(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        Try
            ' The lookup runs on the instance Production left. The object is renewed only when
            ' "AppTexRP" must be added.
            If Not pUserPer.GetByKey("AppTexRP") Then
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexRP"
                pUserPer.Name = "Reports"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTex"
                AddAuthorization(pUserPer)
            End If
            ' The Styles reports group must precede the "By ..." entries that name "AppTexRPS".
            If Not pUserPer.GetByKey("AppTexRPS") Then
                ' Styles is a group without a FormType and comes with no renewal. The Reports root
                ' block before it sets none either.
                pUserPer.PermissionID = "AppTexRPS"
                pUserPer.Name = "Styles"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRP"
                AddAuthorization(pUserPer)
            End If
            ' The five "By ..." screens from By Season to By Division all name "AppTexRPS".
            If Not pUserPer.GetByKey("AppTexRPSBySea") Then
                pUserPer.PermissionID = "AppTexRPSBySea"
                pUserPer.Name = "By Season"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPS"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_STLBYSEAS"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexRPSByColl") Then
                pUserPer.PermissionID = "AppTexRPSByColl"
                pUserPer.Name = "By Collection"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPS"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_STLBYCOLL"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexRPSByGrp") Then
                pUserPer.PermissionID = "AppTexRPSByGrp"
                pUserPer.Name = "By Style Group"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPS"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_STLBYSGROUP"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexRPSByBrand") Then
                pUserPer.PermissionID = "AppTexRPSByBrand"
                pUserPer.Name = "By Brand"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPS"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_STLBYBRAND"
                AddAuthorization(pUserPer)
            End If
            ' By Division is the last Styles report. The next group renews the object before it is
            ' filled.
            If Not pUserPer.GetByKey("AppTexRPSByDiv") Then
                pUserPer.PermissionID = "AppTexRPSByDiv"
                pUserPer.Name = "By Division"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPS"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_STLBYDIV"
                AddAuthorization(pUserPer)
            End If

            ' Inventory reports group "AppTexRPI". It is separate from the Inventory section's
            ' "AppTexInv" and the setup "AppTexSetInv".
            If Not pUserPer.GetByKey("AppTexRPI") Then
                ' The renewal drops "VALRABEX_STLBYDIV", which the By Division block leaves when
                ' it runs.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexRPI"
                pUserPer.Name = "Inventory"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRP"
                AddAuthorization(pUserPer)
            End If
            ' The three ids here begin with "AppTexRPInv", the id of the Sales reports group
            ' below, yet their ParentID is "AppTexRPI". They are not children of that group.
            If Not pUserPer.GetByKey("AppTexRPInvStat") Then
                pUserPer.PermissionID = "AppTexRPInvStat"
                pUserPer.Name = "Inventory Status"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPI"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PARAMINVS"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexRPInvInfo") Then
                pUserPer.PermissionID = "AppTexRPInvInfo"
                pUserPer.Name = "Stock Info Screen"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPI"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_STOCKSTATUS"
                AddAuthorization(pUserPer)
            End If
            ' Stock Info - Styles is the last of the three Inventory report screens.
            If Not pUserPer.GetByKey("AppTexRPInvStyles") Then
                pUserPer.PermissionID = "AppTexRPInvStyles"
                pUserPer.Name = "Stock Info - Styles"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPI"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_STOCKINFO"
                AddAuthorization(pUserPer)
            End If
            ' Despite "Inv" in its id, this is the Sales reports group. Its children use the
            ' "AppTexRPInv" prefix and name it as their parent.
            If Not pUserPer.GetByKey("AppTexRPInv") Then
                ' The renewal drops "VALRABEX_STOCKINFO", left by the block above, before the
                ' Sales reports group is filled.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexRPInv"
                pUserPer.Name = "Sales"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRP"
                AddAuthorization(pUserPer)
            End If
            ' The seven screens from Open To Sell - Summarized to Forward Order Available Report
            ' all name "AppTexRPInv".
            If Not pUserPer.GetByKey("AppTexRPInvOpnSum") Then
                pUserPer.PermissionID = "AppTexRPInvOpnSum"
                pUserPer.Name = "Open To Sell - Summarized"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PARAMOTSS"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexRPInvOpn") Then
                pUserPer.PermissionID = "AppTexRPInvOpn"
                pUserPer.Name = "Open To Sell - Detailed"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PARAMOTS"
                AddAuthorization(pUserPer)
            End If
            ' "AppTexRPInvLineSum", "AppTexRPInvLineDtl" and "AppTexRPInvLineA" share a prefix.
            ' Each is still a separate key, so each is looked up and added on its own.
            If Not pUserPer.GetByKey("AppTexRPInvLineSum") Then
                pUserPer.PermissionID = "AppTexRPInvLineSum"
                pUserPer.Name = "Order Line Item - Sumarized"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PARAOLI"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexRPInvLineDtl") Then
                pUserPer.PermissionID = "AppTexRPInvLineDtl"
                pUserPer.Name = "Order Line Item - Detailed"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PARAOLID"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexRPInvLineA") Then
                pUserPer.PermissionID = "AppTexRPInvLineA"
                pUserPer.Name = "Order Line Item - Detailed by Account"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PARAOLIA"
                AddAuthorization(pUserPer)
            End If
            If Not pUserPer.GetByKey("AppTexRPInvAnl") Then
                pUserPer.PermissionID = "AppTexRPInvAnl"
                pUserPer.Name = "Analysis"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_ABCMODELREPORT"
                AddAuthorization(pUserPer)
            End If
            ' Forward Order Available Report is the last Sales report screen.
            If Not pUserPer.GetByKey("AppTexRPInvArp") Then
                pUserPer.PermissionID = "AppTexRPInvArp"
                pUserPer.Name = "Forward Order Available Report"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPInv"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_FOAREPORT"
                AddAuthorization(pUserPer)
            End If
            ' Shipment reports group under Reports, holding the shipment status screen.
            If Not pUserPer.GetByKey("AppTexRPShip") Then
                ' The renewal drops "VALRABEX_FOAREPORT" before the Shipment reports group is
                ' filled.
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexRPShip"
                pUserPer.Name = "Shipment"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRP"
                AddAuthorization(pUserPer)
            End If
            ' Shiment Status is the only child of "AppTexRPShip". It is separate from the
            ' "AppTexShipment" branch under the root.
            If Not pUserPer.GetByKey("AppTexRPShipStatus") Then
                pUserPer.PermissionID = "AppTexRPShipStatus"
                pUserPer.Name = "Shiment Status"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRPShip"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_SH_STATUSREP"
                AddAuthorization(pUserPer)
            End If
        Catch ex As Exception
            ' Logged under "Reports". If "AppTexRP" was never added, the Controlling group that
            ' names it cannot be added either.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("Reports", ex)
        End Try
    End Sub
#End Region

#Region "Controlling"
    ''' <summary>
    ''' Controlling is placed under "AppTexRP", not under the root, so it appears inside Reports. It
    ''' depends on Reports having added that entry first.
    ''' </summary>
    Private Sub Controlling(ByRef pUserPer As SAPbobsCOM.UserPermissionTree)
        Try
            ' The lookup runs on the instance Reports left. The object is replaced only when
            ' "AppTexCon" must be added.
            If Not pUserPer.GetByKey("AppTexCon") Then
                RenewPermissionObject(pUserPer)
                pUserPer.PermissionID = "AppTexCon"
                pUserPer.Name = "Controlling"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexRP"
                AddAuthorization(pUserPer)
            End If
            ' The four screens from Critical Path to Activity Tracking all name "AppTexCon".
            If Not pUserPer.GetByKey("AppTexConCpath") Then
                pUserPer.PermissionID = "AppTexConCpath"
                pUserPer.Name = "Critical Path"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexCon"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_CRPATH"
                AddAuthorization(pUserPer)
            End If

            ' Lookup, add and parent all use the same PermissionID "AppTexConPModel"; the display
            ' name is free text.
            If Not pUserPer.GetByKey("AppTexConPModel") Then
                pUserPer.PermissionID = "AppTexConPModel"
                pUserPer.Name = "Purcharse Order Tracking"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexCon"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_PURMODEL"
                AddAuthorization(pUserPer)
            End If
            ' "AppTexConCrPath" differs from "AppTexConCpath" by an extra letter r, so the two are
            ' separate keys whatever the letter case.
            If Not pUserPer.GetByKey("AppTexConCrPath") Then
                pUserPer.PermissionID = "AppTexConCrPath"
                pUserPer.Name = "Critical Path Overview Report"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.ParentID = "AppTexCon"
                pUserPer.UserPermissionForms.FormType = "VALRABEX_DIAGCPOVERVR"
                AddAuthorization(pUserPer)
            End If
            ' Activity Tracking sets FormType before ParentID. Only having both set before Add
            ' matters.
            If Not pUserPer.GetByKey("AppTexConTrack") Then
                pUserPer.PermissionID = "AppTexConTrack"
                pUserPer.Name = "Activity Tracking"
                pUserPer.Options = SAPbobsCOM.BoUPTOptions.bou_FullReadNone
                pUserPer.UserPermissionForms.FormType = "VALRABEX_ACTTRACK"
                pUserPer.ParentID = "AppTexCon"
                AddAuthorization(pUserPer)
            End If
        Catch ex As Exception
            ' Logged under "Controlling", the last of the eleven sections that
            ' CreateAuthorizations calls.
            Util_ReleaseObject(pUserPer)
            Util_GenErrorLog("Controlling", ex)
        End Try
    End Sub
#End Region

End Class

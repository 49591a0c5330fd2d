Option Strict On
Option Explicit On

Imports System


'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>  _
Public Class ResXUI
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ZENVETRO.CALRATRO.ResXUI", GetType(ResXUI).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to About.
    '''</summary>
    Public Shared ReadOnly Property About() As String
        Get
            Return ResourceManager.GetString("About", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Add New.
    '''</summary>
    Public Shared ReadOnly Property AddNew() As String
        Get
            Return ResourceManager.GetString("AddNew", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
    '''</summary>
    Public Shared ReadOnly Property Alert() As System.IO.UnmanagedMemoryStream
        Get
            Return ResourceManager.GetStream("Alert", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Exit Application.
    '''</summary>
    Public Shared ReadOnly Property AppExit() As String
        Get
            Return ResourceManager.GetString("AppExit", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property applications_72() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("applications_72", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
    '''</summary>
    Public Shared ReadOnly Property Bell() As System.IO.UnmanagedMemoryStream
        Get
            Return ResourceManager.GetStream("Bell", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Wishing you a great day always!
    '''  Last Refresh:.
    '''</summary>
    Public Shared ReadOnly Property BlessingsAlways() As String
        Get
            Return ResourceManager.GetString("BlessingsAlways", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Barcoding.
    '''</summary>
    Public Shared ReadOnly Property btnBarcoding() As String
        Get
            Return ResourceManager.GetString("btnBarcoding", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Clear.
    '''</summary>
    Public Shared ReadOnly Property btnClearText() As String
        Get
            Return ResourceManager.GetString("btnClearText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Close.
    '''</summary>
    Public Shared ReadOnly Property btnCloseText() As String
        Get
            Return ResourceManager.GetString("btnCloseText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Delete.
    '''</summary>
    Public Shared ReadOnly Property btnDeleteText() As String
        Get
            Return ResourceManager.GetString("btnDeleteText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Edit.
    '''</summary>
    Public Shared ReadOnly Property btnEditText() As String
        Get
            Return ResourceManager.GetString("btnEditText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Export in Excel.
    '''</summary>
    Public Shared ReadOnly Property btnExportXLS() As String
        Get
            Return ResourceManager.GetString("btnExportXLS", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to First.
    '''</summary>
    Public Shared ReadOnly Property btnFirstText() As String
        Get
            Return ResourceManager.GetString("btnFirstText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Import.
    '''</summary>
    Public Shared ReadOnly Property btnImport() As String
        Get
            Return ResourceManager.GetString("btnImport", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Import to Excel.
    '''</summary>
    Public Shared ReadOnly Property btnImportXLS() As String
        Get
            Return ResourceManager.GetString("btnImportXLS", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Last.
    '''</summary>
    Public Shared ReadOnly Property btnLastText() As String
        Get
            Return ResourceManager.GetString("btnLastText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to New.
    '''</summary>
    Public Shared ReadOnly Property btnNewText() As String
        Get
            Return ResourceManager.GetString("btnNewText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Next.
    '''</summary>
    Public Shared ReadOnly Property btnNextText() As String
        Get
            Return ResourceManager.GetString("btnNextText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Opening.
    '''</summary>
    Public Shared ReadOnly Property btnOpening() As String
        Get
            Return ResourceManager.GetString("btnOpening", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Preview All.
    '''</summary>
    Public Shared ReadOnly Property btnPreviewAll() As String
        Get
            Return ResourceManager.GetString("btnPreviewAll", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Preview.
    '''</summary>
    Public Shared ReadOnly Property btnPreviewText() As String
        Get
            Return ResourceManager.GetString("btnPreviewText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Prev.
    '''</summary>
    Public Shared ReadOnly Property btnPrevText() As String
        Get
            Return ResourceManager.GetString("btnPrevText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Print.
    '''</summary>
    Public Shared ReadOnly Property btnPrint() As String
        Get
            Return ResourceManager.GetString("btnPrint", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Copy.
    '''</summary>
    Public Shared ReadOnly Property btnRecordCopy() As String
        Get
            Return ResourceManager.GetString("btnRecordCopy", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Paste.
    '''</summary>
    Public Shared ReadOnly Property btnRecordPaste() As String
        Get
            Return ResourceManager.GetString("btnRecordPaste", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Refresh.
    '''</summary>
    Public Shared ReadOnly Property btnRefreshText() As String
        Get
            Return ResourceManager.GetString("btnRefreshText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Save and Close.
    '''</summary>
    Public Shared ReadOnly Property btnSaveAndClose() As String
        Get
            Return ResourceManager.GetString("btnSaveAndClose", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Save and New.
    '''</summary>
    Public Shared ReadOnly Property btnSaveAndNew() As String
        Get
            Return ResourceManager.GetString("btnSaveAndNew", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Save.
    '''</summary>
    Public Shared ReadOnly Property btnSaveText() As String
        Get
            Return ResourceManager.GetString("btnSaveText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Update.
    '''</summary>
    Public Shared ReadOnly Property btnUpdate() As String
        Get
            Return ResourceManager.GetString("btnUpdate", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to vCard.
    '''</summary>
    Public Shared ReadOnly Property btnVCFFile() As String
        Get
            Return ResourceManager.GetString("btnVCFFile", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to View All.
    '''</summary>
    Public Shared ReadOnly Property btnViewAllText() As String
        Get
            Return ResourceManager.GetString("btnViewAllText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Add.
    '''</summary>
    Public Shared ReadOnly Property butLineItemAddText() As String
        Get
            Return ResourceManager.GetString("butLineItemAddText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Modify.
    '''</summary>
    Public Shared ReadOnly Property butLineItemModifyText() As String
        Get
            Return ResourceManager.GetString("butLineItemModifyText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Remove.
    '''</summary>
    Public Shared ReadOnly Property butLineItemRemoveText() As String
        Get
            Return ResourceManager.GetString("butLineItemRemoveText", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Yes, i want to exit.
    '''</summary>
    Public Shared ReadOnly Property CloseWindowMsg() As String
        Get
            Return ResourceManager.GetString("CloseWindowMsg", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Exit From Current Window ?.
    '''</summary>
    Public Shared ReadOnly Property CloseWindowTitle() As String
        Get
            Return ResourceManager.GetString("CloseWindowTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Company Admin.
    '''</summary>
    Public Shared ReadOnly Property CompanyAdmin() As String
        Get
            Return ResourceManager.GetString("CompanyAdmin", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Panel.
    '''</summary>
    Public Shared ReadOnly Property cPanel() As String
        Get
            Return ResourceManager.GetString("cPanel", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Default Export Directory is not set. Do you want to set it now?.
    '''</summary>
    Public Shared ReadOnly Property CustomisationModeM() As String
        Get
            Return ResourceManager.GetString("CustomisationModeM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Save Export.
    '''</summary>
    Public Shared ReadOnly Property CustomisationModeT() As String
        Get
            Return ResourceManager.GetString("CustomisationModeT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Not Allowed.
    '''</summary>
    Public Shared ReadOnly Property CustomisationNotAllowedT() As String
        Get
            Return ResourceManager.GetString("CustomisationNotAllowedT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Customize.
    '''</summary>
    Public Shared ReadOnly Property Customize() As String
        Get
            Return ResourceManager.GetString("Customize", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Database Explorer.
    '''</summary>
    Public Shared ReadOnly Property D3Title() As String
        Get
            Return ResourceManager.GetString("D3Title", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Unable to find dashboard for this section.
    '''</summary>
    Public Shared ReadOnly Property DashboadNotFound() As String
        Get
            Return ResourceManager.GetString("DashboadNotFound", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Dashboard.
    '''</summary>
    Public Shared ReadOnly Property Dashboard() As String
        Get
            Return ResourceManager.GetString("Dashboard", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Import copies and replaces all selected database. Do you wish to import and replace these databases now?.
    '''</summary>
    Public Shared ReadOnly Property DataImportM() As String
        Get
            Return ResourceManager.GetString("DataImportM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Import Database Files.
    '''</summary>
    Public Shared ReadOnly Property DataImportT() As String
        Get
            Return ResourceManager.GetString("DataImportT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to This record already exists in your database.
    '''</summary>
    Public Shared ReadOnly Property DataRecordAlreadyExists() As String
        Get
            Return ResourceManager.GetString("DataRecordAlreadyExists", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Are you sure you want to delete this record?.
    '''</summary>
    Public Shared ReadOnly Property DataRecordConfirmationDelete() As String
        Get
            Return ResourceManager.GetString("DataRecordConfirmationDelete", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Delete.
    '''</summary>
    Public Shared ReadOnly Property DataRecordConfirmationNew() As String
        Get
            Return ResourceManager.GetString("DataRecordConfirmationNew", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Do you want to save record?.
    '''</summary>
    Public Shared ReadOnly Property DataRecordConfirmationSave() As String
        Get
            Return ResourceManager.GetString("DataRecordConfirmationSave", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Do you want to update this record?.
    '''</summary>
    Public Shared ReadOnly Property DataRecordConfirmationUpdate() As String
        Get
            Return ResourceManager.GetString("DataRecordConfirmationUpdate", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Delete Record.
    '''</summary>
    Public Shared ReadOnly Property DataRecordDelete() As String
        Get
            Return ResourceManager.GetString("DataRecordDelete", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Edit Record.
    '''</summary>
    Public Shared ReadOnly Property DataRecordEdit() As String
        Get
            Return ResourceManager.GetString("DataRecordEdit", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to New record has been inserted successfully.
    '''</summary>
    Public Shared ReadOnly Property DataRecordInsert() As String
        Get
            Return ResourceManager.GetString("DataRecordInsert", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to My Entries in System.
    '''</summary>
    Public Shared ReadOnly Property DataRecordMyRecords() As String
        Get
            Return ResourceManager.GetString("DataRecordMyRecords", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to New Record.
    '''</summary>
    Public Shared ReadOnly Property DataRecordNew() As String
        Get
            Return ResourceManager.GetString("DataRecordNew", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Please select a record from the list.
    '''</summary>
    Public Shared ReadOnly Property DataRecordRowSelect() As String
        Get
            Return ResourceManager.GetString("DataRecordRowSelect", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Select Record.
    '''</summary>
    Public Shared ReadOnly Property DataRecordSelect() As String
        Get
            Return ResourceManager.GetString("DataRecordSelect", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Edit Record.
    '''</summary>
    Public Shared ReadOnly Property DataRecordUpdate() As String
        Get
            Return ResourceManager.GetString("DataRecordUpdate", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Synchronising data to the cloud, wait a while.
    '''</summary>
    Public Shared ReadOnly Property DataSyncCompleted() As String
        Get
            Return ResourceManager.GetString("DataSyncCompleted", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Synchronisation started, your data is being uploaded.
    '''</summary>
    Public Shared ReadOnly Property DataSyncStarted() As String
        Get
            Return ResourceManager.GetString("DataSyncStarted", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Are you sure you want to delete this record?.
    '''</summary>
    Public Shared ReadOnly Property DeleteRecordM() As String
        Get
            Return ResourceManager.GetString("DeleteRecordM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Delete.
    '''</summary>
    Public Shared ReadOnly Property DeleteRecordT() As String
        Get
            Return ResourceManager.GetString("DeleteRecordT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
    '''</summary>
    Public Shared ReadOnly Property DisplayError() As System.IO.UnmanagedMemoryStream
        Get
            Return ResourceManager.GetStream("DisplayError", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Your Asset is not available in the ERP. Do you want to add a new Asset?.
    '''</summary>
    Public Shared ReadOnly Property DoyouwanttoAddNewAsset() As String
        Get
            Return ResourceManager.GetString("DoyouwanttoAddNewAsset", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Your Contact is not available in the ERP. Do you want to add a new Contact?.
    '''</summary>
    Public Shared ReadOnly Property DoyouwanttoAddNewContact() As String
        Get
            Return ResourceManager.GetString("DoyouwanttoAddNewContact", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Your Department is not available in ERP. Do you want to add a new department?.
    '''</summary>
    Public Shared ReadOnly Property DoyouwanttoAddNewDepartment() As String
        Get
            Return ResourceManager.GetString("DoyouwanttoAddNewDepartment", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Your Item is not available in ERP. Do you want to add a new item?.
    '''</summary>
    Public Shared ReadOnly Property DoyouwanttoAddNewItem() As String
        Get
            Return ResourceManager.GetString("DoyouwanttoAddNewItem", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Your Room is not available in ERP. Do you want to add a new room?.
    '''</summary>
    Public Shared ReadOnly Property DoyouwanttoAddNewRoom() As String
        Get
            Return ResourceManager.GetString("DoyouwanttoAddNewRoom", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Your Suggestion is not available in ERP. Do you want to add a new suggestion?.
    '''</summary>
    Public Shared ReadOnly Property DoyouwanttoAddNewSuggestion() As String
        Get
            Return ResourceManager.GetString("DoyouwanttoAddNewSuggestion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Your Table is not available in ERP. Do you want to add a new Table?.
    '''</summary>
    Public Shared ReadOnly Property DoyouwanttoAddNewTable() As String
        Get
            Return ResourceManager.GetString("DoyouwanttoAddNewTable", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up the licence key string of the mail component.
    '''</summary>
    Public Shared ReadOnly Property easm_lickey() As String
        Get
            Return ResourceManager.GetString("easm_lickey", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to &lt;p&gt;Your message has been sent you shortly.&lt;/p&gt;.
    '''</summary>
    Public Shared ReadOnly Property easm_messagesentsuccessfully() As String
        Get
            Return ResourceManager.GetString("easm_messagesentsuccessfully", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Edition.
    '''</summary>
    Public Shared ReadOnly Property Edition() As String
        Get
            Return ResourceManager.GetString("Edition", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Companies.
    '''</summary>
    Public Shared ReadOnly Property ERPCompanyTitle() As String
        Get
            Return ResourceManager.GetString("ERPCompanyTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Customers.
    '''</summary>
    Public Shared ReadOnly Property ERPCustomersTitle() As String
        Get
            Return ResourceManager.GetString("ERPCustomersTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Departments.
    '''</summary>
    Public Shared ReadOnly Property ERPDepartmentsTitle() As String
        Get
            Return ResourceManager.GetString("ERPDepartmentsTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Devices.
    '''</summary>
    Public Shared ReadOnly Property ERPDevicesTitle() As String
        Get
            Return ResourceManager.GetString("ERPDevicesTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Digital Code ERP.
    '''</summary>
    Public Shared ReadOnly Property ERPDigitalTitle() As String
        Get
            Return ResourceManager.GetString("ERPDigitalTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Employees.
    '''</summary>
    Public Shared ReadOnly Property ERPEmployeesTitle() As String
        Get
            Return ResourceManager.GetString("ERPEmployeesTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Furniture.
    '''</summary>
    Public Shared ReadOnly Property ERPFurnitureTitle() As String
        Get
            Return ResourceManager.GetString("ERPFurnitureTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Goods Items.
    '''</summary>
    Public Shared ReadOnly Property ERPItemsTitle() As String
        Get
            Return ResourceManager.GetString("ERPItemsTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Locations.
    '''</summary>
    Public Shared ReadOnly Property ERPLocationsTitle() As String
        Get
            Return ResourceManager.GetString("ERPLocationsTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Equipments.
    '''</summary>
    Public Shared ReadOnly Property ERPMachineryTitle() As String
        Get
            Return ResourceManager.GetString("ERPMachineryTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Rooms.
    '''</summary>
    Public Shared ReadOnly Property ERPRoomsTitle() As String
        Get
            Return ResourceManager.GetString("ERPRoomsTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Suggestions.
    '''</summary>
    Public Shared ReadOnly Property ERPSuggestionsTitle() As String
        Get
            Return ResourceManager.GetString("ERPSuggestionsTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Suppliers.
    '''</summary>
    Public Shared ReadOnly Property ERPSuppliersTitle() As String
        Get
            Return ResourceManager.GetString("ERPSuppliersTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Tables.
    '''</summary>
    Public Shared ReadOnly Property ERPTablesTitle() As String
        Get
            Return ResourceManager.GetString("ERPTablesTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Vehicles.
    '''</summary>
    Public Shared ReadOnly Property ERPVehiclesTitle() As String
        Get
            Return ResourceManager.GetString("ERPVehiclesTitle", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Alert Messages.
    '''</summary>
    Public Shared ReadOnly Property ErrorTitles() As String
        Get
            Return ResourceManager.GetString("ErrorTitles", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Do you want to Exit the Application?.
    '''</summary>
    Public Shared ReadOnly Property ExitApp() As String
        Get
            Return ResourceManager.GetString("ExitApp", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to This Feature not available in your edition.
    '''</summary>
    Public Shared ReadOnly Property FeatureNotAvailbale() As String
        Get
            Return ResourceManager.GetString("FeatureNotAvailbale", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string listing the prompt values which were not defined.
    '''</summary>
    Public Shared ReadOnly Property FindNullPromptLines() As String
        Get
            Return ResourceManager.GetString("FindNullPromptLines", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Function Not Available.
    '''</summary>
    Public Shared ReadOnly Property FNA() As String
        Get
            Return ResourceManager.GetString("FNA", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up the localized greeting lines.
    '''</summary>
    Public Shared ReadOnly Property GreetingsLines() As String
        Get
            Return ResourceManager.GetString("GreetingsLines", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Help.
    '''</summary>
    Public Shared ReadOnly Property Help() As String
        Get
            Return ResourceManager.GetString("Help", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Hide.
    '''</summary>
    Public Shared ReadOnly Property Hide() As String
        Get
            Return ResourceManager.GetString("Hide", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Hide Feature from this Company.
    '''</summary>
    Public Shared ReadOnly Property HideFeatureFromThisCompany() As String
        Get
            Return ResourceManager.GetString("HideFeatureFromThisCompany", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Hide Feature from this Location.
    '''</summary>
    Public Shared ReadOnly Property HideFeatureFromThisLocation() As String
        Get
            Return ResourceManager.GetString("HideFeatureFromThisLocation", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Hide Feature from this User.
    '''</summary>
    Public Shared ReadOnly Property HideFeatureFromThisUser() As String
        Get
            Return ResourceManager.GetString("HideFeatureFromThisUser", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Home.
    '''</summary>
    Public Shared ReadOnly Property Home() As String
        Get
            Return ResourceManager.GetString("Home", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Public Shared ReadOnly Property Indian_Flag() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Indian_Flag", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property internet_connection_48_d() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("internet_connection_48_d", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property internet_connection_48_e() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("internet_connection_48_e", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property internet_connection_72_d() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("internet_connection_72_d", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property internet_connection_72_e() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("internet_connection_72_e", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Internet Connection Timed Out. Please retry.
    '''</summary>
    Public Shared ReadOnly Property InternetNoM() As String
        Get
            Return ResourceManager.GetString("InternetNoM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Disconnected.
    '''</summary>
    Public Shared ReadOnly Property InternetNoT() As String
        Get
            Return ResourceManager.GetString("InternetNoT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Connected.
    '''</summary>
    Public Shared ReadOnly Property InternetYesM() As String
        Get
            Return ResourceManager.GetString("InternetYesM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Connected.
    '''</summary>
    Public Shared ReadOnly Property InternetYesT() As String
        Get
            Return ResourceManager.GetString("InternetYesT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Joy of Making Digits.
    '''</summary>
    Public Shared ReadOnly Property JMD() As String
        Get
            Return ResourceManager.GetString("JMD", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Rottweiler User.
    '''</summary>
    Public Shared ReadOnly Property King() As String
        Get
            Return ResourceManager.GetString("King", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Language.
    '''</summary>
    Public Shared ReadOnly Property Language() As String
        Get
            Return ResourceManager.GetString("Language", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Licence.
    '''</summary>
    Public Shared ReadOnly Property Licence() As String
        Get
            Return ResourceManager.GetString("Licence", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Licence Key is Invalid.
    '''</summary>
    Public Shared ReadOnly Property LicenceSerialinvalid() As String
        Get
            Return ResourceManager.GetString("LicenceSerialinvalid", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Licence.
    '''</summary>
    Public Shared ReadOnly Property License() As String
        Get
            Return ResourceManager.GetString("License", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Licensed to.
    '''</summary>
    Public Shared ReadOnly Property Licensedto() As String
        Get
            Return ResourceManager.GetString("Licensedto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Licensed to :.
    '''</summary>
    Public Shared ReadOnly Property LicensedtoT() As String
        Get
            Return ResourceManager.GetString("LicensedtoT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Loading Module. Please wait a while.
    '''</summary>
    Public Shared ReadOnly Property LoadingM() As String
        Get
            Return ResourceManager.GetString("LoadingM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Loading Module.
    '''</summary>
    Public Shared ReadOnly Property LoadingMLines() As String
        Get
            Return ResourceManager.GetString("LoadingMLines", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Loading....
    '''</summary>
    Public Shared ReadOnly Property LoadingT() As String
        Get
            Return ResourceManager.GetString("LoadingT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Masters.
    '''</summary>
    Public Shared ReadOnly Property Masters() As String
        Get
            Return ResourceManager.GetString("Masters", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up the localized company name.
    '''</summary>
    Public Shared ReadOnly Property Zenvetro() As String
        Get
            Return ResourceManager.GetString("Zenvetro", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up the localized passport title.
    '''</summary>
    Public Shared ReadOnly Property ZenvetroPassportT() As String
        Get
            Return ResourceManager.GetString("ZenvetroPassportT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up the localized reading title.
    '''</summary>
    Public Shared ReadOnly Property ZenvetroR() As String
        Get
            Return ResourceManager.GetString("ZenvetroR", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Suggested : Core i5 2nd Gen 2.4 GHz or Higher.
    '''</summary>
    Public Shared ReadOnly Property MinReqProPentium() As String
        Get
            Return ResourceManager.GetString("MinReqProPentium", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Suggested : 4 GB or Higher.
    '''</summary>
    Public Shared ReadOnly Property MinReqProRAM() As String
        Get
            Return ResourceManager.GetString("MinReqProRAM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property money_bag_72_d() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("money_bag_72_d", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property money_bag_72_e() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("money_bag_72_e", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Grocery &amp; FMCG &amp; Dairy.
    '''</summary>
    Public Shared ReadOnly Property mxBhojanRajTable() As String
        Get
            Return ResourceManager.GetString("mxBhojanRajTable", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to My Company Folder.
    '''</summary>
    Public Shared ReadOnly Property MyCompanyFolder() As String
        Get
            Return ResourceManager.GetString("MyCompanyFolder", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to My Exports :.
    '''</summary>
    Public Shared ReadOnly Property MyExportsFolder() As String
        Get
            Return ResourceManager.GetString("MyExportsFolder", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Public Shared ReadOnly Property MyWall_dots() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MyWall_dots", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property net_user_48_d() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("net_user_48_d", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property net_user_48_e() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("net_user_48_e", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property net_user_72_d() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("net_user_72_d", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property net_user_72_e() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("net_user_72_e", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property network_48_disabled() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("network_48_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property network_48_enabled() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("network_48_enabled", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property network_72_d() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("network_72_d", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property network_72_e() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("network_72_e", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to This feature is not available right now.Please wait until you&apos;ve upgraded the product and contact the Admin.
    '''</summary>
    Public Shared ReadOnly Property NoFeature() As String
        Get
            Return ResourceManager.GetString("NoFeature", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to You don&apos;t have any permissions to open this form.
    '''</summary>
    Public Shared ReadOnly Property NoPermissions() As String
        Get
            Return ResourceManager.GetString("NoPermissions", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Public Shared ReadOnly Property om_24x24() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("om_24x24", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Open.
    '''</summary>
    Public Shared ReadOnly Property Open() As String
        Get
            Return ResourceManager.GetString("Open", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
    '''</summary>
    Public Shared ReadOnly Property OpenForms() As System.IO.UnmanagedMemoryStream
        Get
            Return ResourceManager.GetStream("OpenForms", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Options.
    '''</summary>
    Public Shared ReadOnly Property Options() As String
        Get
            Return ResourceManager.GetString("Options", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
    '''</summary>
    Public Shared ReadOnly Property phoenix() As System.IO.UnmanagedMemoryStream
        Get
            Return ResourceManager.GetStream("phoenix", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property phone_48() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("phone_48", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Plan.
    '''</summary>
    Public Shared ReadOnly Property PlanlblCol() As String
        Get
            Return ResourceManager.GetString("PlanlblCol", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Plugins.
    '''</summary>
    Public Shared ReadOnly Property Plugins() As String
        Get
            Return ResourceManager.GetString("Plugins", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Preparing Output.
    '''</summary>
    Public Shared ReadOnly Property PreparingOutputM() As String
        Get
            Return ResourceManager.GetString("PreparingOutputM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Refresh.
    '''</summary>
    Public Shared ReadOnly Property Refresh() As String
        Get
            Return ResourceManager.GetString("Refresh", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Public Shared ReadOnly Property report_72() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("report_72", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Reports.
    '''</summary>
    Public Shared ReadOnly Property Reports() As String
        Get
            Return ResourceManager.GetString("Reports", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Report Tool.
    '''</summary>
    Public Shared ReadOnly Property ReportTool() As String
        Get
            Return ResourceManager.GetString("ReportTool", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Restart Application.
    '''</summary>
    Public Shared ReadOnly Property RestartApplication() As String
        Get
            Return ResourceManager.GetString("RestartApplication", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Application should be reopened to make these changes. Do you want to restart application now?.
    '''</summary>
    Public Shared ReadOnly Property RestartApplicationMakeChanges() As String
        Get
            Return ResourceManager.GetString("RestartApplicationMakeChanges", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Restart Computer.
    '''</summary>
    Public Shared ReadOnly Property RestartComputer() As String
        Get
            Return ResourceManager.GetString("RestartComputer", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Your computer needs a restart to make these changes. Do you want to restart computer now?.
    '''</summary>
    Public Shared ReadOnly Property RestartComputerMakeChanges() As String
        Get
            Return ResourceManager.GetString("RestartComputerMakeChanges", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to System Robot.
    '''</summary>
    Public Shared ReadOnly Property RottBot() As String
        Get
            Return ResourceManager.GetString("RottBot", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Rottweiler.
    '''</summary>
    Public Shared ReadOnly Property ROTTFRAME() As String
        Get
            Return ResourceManager.GetString("ROTTFRAME", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up the localized powered-by line.
    '''</summary>
    Public Shared ReadOnly Property ROTTFRAMEPOWEREDBY() As String
        Get
            Return ResourceManager.GetString("ROTTFRAMEPOWEREDBY", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Search.
    '''</summary>
    Public Shared ReadOnly Property Search() As String
        Get
            Return ResourceManager.GetString("Search", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Select Company.
    '''</summary>
    Public Shared ReadOnly Property SelectCompany() As String
        Get
            Return ResourceManager.GetString("SelectCompany", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to ERP Administrator.
    '''</summary>
    Public Shared ReadOnly Property ServerAdmin() As String
        Get
            Return ResourceManager.GetString("ServerAdmin", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Settings.
    '''</summary>
    Public Shared ReadOnly Property Settings() As String
        Get
            Return ResourceManager.GetString("Settings", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Show.
    '''</summary>
    Public Shared ReadOnly Property Show() As String
        Get
            Return ResourceManager.GetString("Show", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Show Feature for this Company.
    '''</summary>
    Public Shared ReadOnly Property ShowFeatureForThisCompany() As String
        Get
            Return ResourceManager.GetString("ShowFeatureForThisCompany", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Show Feature for this Location.
    '''</summary>
    Public Shared ReadOnly Property ShowFeatureForThisLocation() As String
        Get
            Return ResourceManager.GetString("ShowFeatureForThisLocation", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Show Feature for this User.
    '''</summary>
    Public Shared ReadOnly Property ShowFeatureForThisUser() As String
        Get
            Return ResourceManager.GetString("ShowFeatureForThisUser", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Sub Category.
    '''</summary>
    Public Shared ReadOnly Property SubCategory() As String
        Get
            Return ResourceManager.GetString("SubCategory", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Suggestions.
    '''</summary>
    Public Shared ReadOnly Property Suggestions() As String
        Get
            Return ResourceManager.GetString("Suggestions", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up the localized tag line.
    '''</summary>
    Public Shared ReadOnly Property TagLines() As String
        Get
            Return ResourceManager.GetString("TagLines", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Change Theme.
    '''</summary>
    Public Shared ReadOnly Property Theme() As String
        Get
            Return ResourceManager.GetString("Theme", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to TrN.
    '''</summary>
    Public Shared ReadOnly Property TransactionNumber() As String
        Get
            Return ResourceManager.GetString("TransactionNumber", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Transactions.
    '''</summary>
    Public Shared ReadOnly Property Transactions() As String
        Get
            Return ResourceManager.GetString("Transactions", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Unassigned.
    '''</summary>
    Public Shared ReadOnly Property Unassigned() As String
        Get
            Return ResourceManager.GetString("Unassigned", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Untitled.
    '''</summary>
    Public Shared ReadOnly Property Untitled() As String
        Get
            Return ResourceManager.GetString("Untitled", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Upgrade required.Do you want to Upgrade this Module?.
    '''</summary>
    Public Shared ReadOnly Property UpgradeRequiredM() As String
        Get
            Return ResourceManager.GetString("UpgradeRequiredM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Upgrade Required.
    '''</summary>
    Public Shared ReadOnly Property UpgradeRequiredT() As String
        Get
            Return ResourceManager.GetString("UpgradeRequiredT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to User.
    '''</summary>
    Public Shared ReadOnly Property User() As String
        Get
            Return ResourceManager.GetString("User", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Users.
    '''</summary>
    Public Shared ReadOnly Property Users() As String
        Get
            Return ResourceManager.GetString("Users", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
    '''</summary>
    Public Shared ReadOnly Property Welcome() As System.IO.UnmanagedMemoryStream
        Get
            Return ResourceManager.GetStream("Welcome", resourceCulture)
        End Get
    End Property
End Class

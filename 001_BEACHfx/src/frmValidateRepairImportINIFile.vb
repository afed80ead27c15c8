' Collects the file paths that make up a project import initialization file, so they can be
' checked or written. The form keeps a formatter object, a target file path and a large set of
' path text boxes, locate buttons, warning labels and tooltips. The parameterless constructor
' starts a create-new session: it asks for a folder, builds a default file path, creates the
' formatter and calls TurnOnAllWarningFlags, or clears ShowValidateForm if the user cancels. The
' string constructor starts a repair session on a given path without prompting. Callers construct
' the form, read ShowValidateForm before showing it, and CurrentFormType records which constructor
' ran.
Partial Public Class frmValidateRepairImportINIFile
    Inherits System.Windows.Forms.Form


#Region "Global Variables"

    ''' <summary>
    ''' Backing field for INIFileFormatter. It is set only by the parameterless constructor when the
    ''' folder browser returns OK, or by a caller through the property. The string constructor never
    ''' assigns it, so it stays Nothing until a caller sets it.
    ''' </summary>
    Private ffINIFileFormatter As clsProjectImportInitializationDataFormatter
    ''' <summary>
    ''' Backing field for ShowValidateForm. Both constructors set it True first, and only a Cancel
    ''' from the folder browser sets it False.
    ''' </summary>
    Private blnShowValidateForm As Boolean
    ''' <summary>
    ''' Backing field for CurrentFormType. It holds a FormType value as a plain Integer, and is set
    ''' to CreateNew or RepairExisting by the constructors.
    ''' </summary>
    Private intFormType As Integer

#End Region

#Region "Interface"
    ''' <summary>
    ''' Plain get and set with no validation. Assigning replaces the formatter this form works with,
    ''' and Nothing is accepted.
    ''' </summary>
    Public Property INIFileFormatter() As clsProjectImportInitializationDataFormatter
        Get
            Return ffINIFileFormatter
        End Get
        Set(ByVal Value As clsProjectImportInitializationDataFormatter)
            ffINIFileFormatter = Value
        End Set
    End Property

    ''' <summary>
    ''' Has no side effects. A constructor cannot abort its own creation, so a cancelled folder
    ''' browse is reported here, and the caller checks this flag before displaying the form.
    ''' </summary>
    Public Property ShowValidateForm() As Boolean
        Get
            Return blnShowValidateForm
        End Get
        Set(ByVal Value As Boolean)
            blnShowValidateForm = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an Integer, so any integer is accepted, not only FormType members.
    ''' </summary>
    Public Property CurrentFormType() As Integer
        Get
            Return intFormType
        End Get
        Set(ByVal Value As Integer)
            intFormType = Value
        End Set
    End Property

#Region "Initialization Properties"

    ''' <summary>
    ''' Starts True and has no setter, so only code inside this class can change it. Until that
    ''' happens, AllFilesExist reports True.
    ''' </summary>
    Private blnAllFilesExist As Boolean = True

    ''' <summary>
    '''     Property that holds the result of the ValidatePaths Method - computed inputs only
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AllFilesExist() As Boolean
        Get
            Return blnAllFilesExist
        End Get
    End Property

#End Region


#End Region


#Region "New"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try


            'Set the show validate form flag to True
            ShowValidateForm = True

            ' CurrentFormType is used to determine which version of the cmdCancel_Click() sub to run.
            ' If CurrentFormType = FormType.CreateNew then we are calling this form from a "New" operation.
            ' Store this value in the CurrentFormType Property
            CurrentFormType = FormType.CreateNew

            'Create a Folder Browser to select where the Project Import File will be written
            Dim objOFD As New OpenDirectoryDialog("Please select the directory in which the file will be created:")
            ' ShowBrowser blocks until the user closes the folder browser, and its DialogResult
            ' picks the branch below.
            Dim objResult As DialogResult = objOFD.ShowBrowser()
            ' On OK the formatter is created and the file name is appended to the chosen folder.
            ' For example, a folder of D:\Work gives D:\Work\ProjectImportFile.ini in the path
            ' box.
            If objResult = DialogResult.OK Then
                INIFileFormatter = New clsProjectImportInitializationDataFormatter

                'Set the text for the txtINIFile textbox to be the selected OFD's path
                txtINIFilePath.Text = objOFD.Path & "\ProjectImportFile.ini"
                ' Called only in the create-new branch, after the path box holds the default path.
                ' The repair constructor never calls it.
                TurnOnAllWarningFlags()
            ElseIf objResult = DialogResult.Cancel Then
                ' Cancel leaves the form constructed but flagged as not to be shown. The path box
                ' stays empty and INIFileFormatter stays Nothing.
                ShowValidateForm = False
                Exit Sub
            End If

            ' Reached after OK, or after any result other than OK or Cancel. In the second case
            ' the formatter stays Nothing and ShowValidateForm stays True.
            objOFD = Nothing

        Catch ex As Exception
            ' Any exception from the browser, the path building or the formatter creation is
            ' reported with the method name "New" and this form's Name, then caught. The
            ' constructor still returns a form whose ShowValidateForm is True.
            WriteUnhandledError("New", Me.Name, ex, "")
        End Try
    End Sub

#End Region

#Region "New with parameter"

    ''' <summary>
    ''' Repair session: there is no folder browser, no formatter creation and no call to
    ''' TurnOnAllWarningFlags. The given path is copied into the path box as it is, so an empty
    ''' string leaves the box empty.
    ''' </summary>
    Public Sub New(ByVal strINIFilePath As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Set the show validate form flag to True
        ShowValidateForm = True

        ' CurrentFormType is used to determine which version of the cmdCancel_Click() sub to run.
        ' If CurrentFormType = FormType.RepairExisting then we are calling this form from an "Open" operation.
        ' Store this value in the CurrentFormType Property
        CurrentFormType = FormType.RepairExisting

        'Set the text property of the INI file text box to be strINIFilePath
        txtINIFilePath.Text = strINIFilePath

    End Sub

#End Region

#Region "Close Properly"

#End Region

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True when Dispose is called from code and False when called from the
        ' finalizer. Managed components are released only in the first case, and only if the
        ' designer created the container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on every call, so the base form always releases its own window resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so event handlers can bind to these controls with Handles clauses.
    ''' Friend access makes them reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdWriteFile As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' Each group box holds rows that pair a path text box with a locate button, a caption label
    ''' and a separate warning label.
    ''' </summary>
    Friend WithEvents gbDamageElementVariables As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLocateFoundationTypes As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtFoundationTypes As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateDamageElementTypes As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtDamageElementTypes As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdLocateConstructionTypes As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtConstructionTypes As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdLocateArmorTypesTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtArmorTypes As System.Windows.Forms.TextBox
    Friend WithEvents txtINIFilePath As System.Windows.Forms.TextBox
    Friend WithEvents lblINIFilePath As System.Windows.Forms.Label
    Friend WithEvents cmdLocateINIFile As Infragistics.Win.Misc.UltraButton
    Friend WithEvents gbNourishmentAlternatives As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLocatePlannedNourishmentAlts As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtPlannedNourishmentAlts As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateEmergencyNourishmentAlts As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtEmergencyNourishmentAlts As System.Windows.Forms.TextBox
    Friend WithEvents lblENA As System.Windows.Forms.Label
    Friend WithEvents lblPNA As System.Windows.Forms.Label
    ''' <summary>
    ''' Warning labels for the first group of inputs. Nothing shown here sets their visibility or
    ''' text.
    ''' </summary>
    Friend WithEvents lblArmorTypeWarn As System.Windows.Forms.Label
    Friend WithEvents lblConstructionTypeWarn As System.Windows.Forms.Label
    Friend WithEvents lblDETypeWarn As System.Windows.Forms.Label
    Friend WithEvents lblFoundationTypeWarn As System.Windows.Forms.Label
    Friend WithEvents lblENAWarn As System.Windows.Forms.Label
    Friend WithEvents lblPNAWarn As System.Windows.Forms.Label
    Friend WithEvents cmdLocateConfigurationSettings As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLocateOutputLevels As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLocateStormSeasons As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtConfigurationSettings As System.Windows.Forms.TextBox
    Friend WithEvents txtOutputLevels As System.Windows.Forms.TextBox
    Friend WithEvents txtStormSeasons As System.Windows.Forms.TextBox
    Friend WithEvents lblConfigurationSettings As System.Windows.Forms.Label
    Friend WithEvents lblOutputLevel As System.Windows.Forms.Label
    Friend WithEvents lblStormSeasons As System.Windows.Forms.Label
    Friend WithEvents lblStormSeasonsWarn As System.Windows.Forms.Label
    Friend WithEvents lblConfigurationSettingsWarn As System.Windows.Forms.Label
    Friend WithEvents lblOutputLevelsWarn As System.Windows.Forms.Label
    Friend WithEvents gbNourishmentAlts As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLocateRPRTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblPlanformRate As System.Windows.Forms.Label
    Friend WithEvents lblReachENA As System.Windows.Forms.Label
    Friend WithEvents lblReachPNA As System.Windows.Forms.Label
    Friend WithEvents cmdLocateENATemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLocatePNATemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblReachPlanformRateWarn As System.Windows.Forms.Label
    Friend WithEvents lblReachENAWarn As System.Windows.Forms.Label
    Friend WithEvents lblReachPNAWarn As System.Windows.Forms.Label
    Friend WithEvents txtRPR As System.Windows.Forms.TextBox
    Friend WithEvents txtPNA As System.Windows.Forms.TextBox
    Friend WithEvents txtENA As System.Windows.Forms.TextBox
    Friend WithEvents gbStorms As System.Windows.Forms.GroupBox
    Friend WithEvents lblSpecificStormsWarn As System.Windows.Forms.Label
    Friend WithEvents txtStorms As System.Windows.Forms.TextBox
    Friend WithEvents lblSpecificStorms As System.Windows.Forms.Label
    Friend WithEvents lblStorms As System.Windows.Forms.Label
    Friend WithEvents cmdLocateSpecificStorms As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtSpecificStorms As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateStorms As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblStormsWarn As System.Windows.Forms.Label
    Friend WithEvents gbDamageFunctions As System.Windows.Forms.GroupBox
    Friend WithEvents lblDamageFunctionMatrixWarn As System.Windows.Forms.Label
    Friend WithEvents txtDamageFunctions As System.Windows.Forms.TextBox
    Friend WithEvents lblDamageFunctionMatrix As System.Windows.Forms.Label
    Friend WithEvents lblDamageFunctions As System.Windows.Forms.Label
    Friend WithEvents cmdLocateDamageFunctionMatrix As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtDamageFunctionMatrix As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateDamageFunctions As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblDamageFunctionsWarn As System.Windows.Forms.Label
    Friend WithEvents lblScenarios As System.Windows.Forms.Label
    Friend WithEvents lblSubmergedProfiles As System.Windows.Forms.Label
    Friend WithEvents txtSubmergedProfiles As System.Windows.Forms.TextBox
    Friend WithEvents txtScenarios As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateSubmergedProfiles As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLocateScenarios As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblScenariosWarn As System.Windows.Forms.Label
    Friend WithEvents lblSubmergedProfilesWarn As System.Windows.Forms.Label
    Friend WithEvents gbShorelineStructures As System.Windows.Forms.GroupBox
    Friend WithEvents lblDamageElementsWarn As System.Windows.Forms.Label
    Friend WithEvents lblReachesWarn As System.Windows.Forms.Label
    Friend WithEvents cmdLocateDamageElements As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtDamageElements As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateLots As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtLots As System.Windows.Forms.TextBox
    Friend WithEvents lblDamageElements As System.Windows.Forms.Label
    Friend WithEvents lblLots As System.Windows.Forms.Label
    Friend WithEvents cmdLocateReaches As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtReaches As System.Windows.Forms.TextBox
    Friend WithEvents lblReaches As System.Windows.Forms.Label
    Friend WithEvents cmdLocateProfiles As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblProfiles As System.Windows.Forms.Label
    Friend WithEvents txtProfiles As System.Windows.Forms.TextBox
    Friend WithEvents lblProfilesWarn As System.Windows.Forms.Label
    Friend WithEvents lblLotsWarn As System.Windows.Forms.Label
    ''' <summary>
    ''' A single shared open-file dialog, in addition to the folder browser the parameterless
    ''' constructor creates.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' One ToolTip component per input rather than one shared ToolTip, so each can be configured or
    ''' disposed separately.
    ''' </summary>
    Friend WithEvents ttINIFile As System.Windows.Forms.ToolTip
    Friend WithEvents ttArmorTypes As System.Windows.Forms.ToolTip
    Friend WithEvents ttConstructionTypes As System.Windows.Forms.ToolTip
    Friend WithEvents ttDETypes As System.Windows.Forms.ToolTip
    Friend WithEvents ttFoundationTypes As System.Windows.Forms.ToolTip
    Friend WithEvents ttENA As System.Windows.Forms.ToolTip
    Friend WithEvents ttPNA As System.Windows.Forms.ToolTip
    Friend WithEvents ttStormSeasons As System.Windows.Forms.ToolTip
    Friend WithEvents ttOutputLevels As System.Windows.Forms.ToolTip
    Friend WithEvents ttConfigurationSettings As System.Windows.Forms.ToolTip
    Friend WithEvents ttReachPNA As System.Windows.Forms.ToolTip
    Friend WithEvents ttReachENA As System.Windows.Forms.ToolTip
    Friend WithEvents ttRPR As System.Windows.Forms.ToolTip
    Friend WithEvents ttProfiles As System.Windows.Forms.ToolTip
    Friend WithEvents ttReaches As System.Windows.Forms.ToolTip
    Friend WithEvents ttLots As System.Windows.Forms.ToolTip
    Friend WithEvents ttDamageElements As System.Windows.Forms.ToolTip
    Friend WithEvents ttStorms As System.Windows.Forms.ToolTip
    Friend WithEvents ttSpecificStorms As System.Windows.Forms.ToolTip
    Friend WithEvents ttDamageFunctions As System.Windows.Forms.ToolTip
    Friend WithEvents ttDamageFunctionMatrix As System.Windows.Forms.ToolTip
    Friend WithEvents ttScenarios As System.Windows.Forms.ToolTip
    Friend WithEvents ttSubmergedProfiles As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' The blackout window row is declared last but follows the same pattern of label, text box,
    ''' locate button, tooltip and warning label as the rows above.
    ''' </summary>
    Friend WithEvents lblBlackoutWindows As System.Windows.Forms.Label
    Friend WithEvents txtBlackoutWindows As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateBlackoutWindows As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ttBlackoutWindows As System.Windows.Forms.ToolTip
    Friend WithEvents lblBlackoutWindowsWarn As System.Windows.Forms.Label

End Class

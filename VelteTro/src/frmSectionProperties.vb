' A dialog that edits one book-layout section's settings, held in an IPropertySet the caller
' supplies with its section key: the master template, how one alternate template is added or
' substituted, and page numbering. Load copies the stored values into the controls and fills the
' master combo and the alternates list from the manager's template keys and names. While
' m_bInitializing is set, the change handlers do nothing. After Load, every control change calls
' UpdateProperties, which writes all current control values back into SectionProperties and
' enables OK. OK marks the ArcMap document dirty, hands the property set to the manager, runs a
' refresh command if one is found, and closes.
Option Strict Off
Option Explicit On
Imports FENDEVEXBookLayouts
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Friend Class frmSectionProperties
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads from it at once. UpdateProperties
    ''' writes into this same object, so the caller's set already holds the edits before OK is
    ''' pressed.
    ''' </summary>
    Public SectionProperties As IPropertySet
    ''' <summary>
    ''' Also needed before Load: it chooses which section's template keys and names the manager
    ''' returns, and OK passes it back to UpdateSectionProperties.
    ''' </summary>
    Public SectionKey As String

    Private m_pBookLayoutManager As FENDEVEXBookLayoutManager
    ''' <summary>
    ''' The Collection is 1-based and its order matches cmbMasterTemplate rows, so combo index i
    ''' maps to m_pTemplateKeys(i + 1).
    ''' </summary>
    Private m_pTemplateKeys As Collection       'a collection of the keys in the template name collection.
    ''' <summary>
    ''' Keys of every template except the master, in the same order as the lstAlternateTemplates
    ''' rows, so list index i maps to item i + 1. It is rebuilt whenever the master changes.
    ''' </summary>
    Private m_pAlternateTemplateKeys As Collection
    ''' <summary>
    ''' Indexed by template key string, giving the display name shown in both lists.
    ''' </summary>
    Private m_pTemplateNames As Collection
    ''' <summary>
    ''' True only inside Load, so that setting control values there does not run UpdateProperties or
    ''' reload alternate settings.
    ''' </summary>
    Private m_bInitializing As Boolean

    ''' <summary>
    ''' Key of the master template: the stored value, or the first template key when none is stored.
    ''' </summary>
    Private m_sMasterTemplate As String
    Private m_bContinuePageNumbers As Boolean
    Private m_lNewPageNumber As Integer

    Private m_pAlternateTemplateProperties As IPropertySet
    Private m_sMethod As String
    Private m_sAddMethod As String      'AddToEnd, AddAlternating, AddAtPage
    Private m_lAddPageNumber As Integer 'page to insert alternate template pages
    Private m_sSubstituteMethod As String   'SubstitutePages, SubstituteAlternating
    '--------------------------------------------------------------------------------

    Private Sub frmSectionProperties_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the manager and collection references when the dialog closes.
        m_pBookLayoutManager = Nothing
        m_pTemplateKeys = Nothing
        m_pTemplateNames = Nothing
    End Sub

    Private Sub frmSectionProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Object
        Dim iMaster As Integer
        Dim sKey As String
        Dim sName As String

        ' Setting Checked and Text below raises the change handlers; this flag makes each of them
        ' exit at once.
        m_bInitializing = True
        m_bContinuePageNumbers = SectionProperties.GetProperty("ContinuePageNumbers")
        optPageNumberingContinue.Checked = m_bContinuePageNumbers
        optPageNumberingStart.Checked = Not m_bContinuePageNumbers
        m_lNewPageNumber = SectionProperties.GetProperty("NewPageNumber")
        ' An Integer is assigned to Text, which Option Strict Off converts implicitly.
        txtPageNumber.Text = m_lNewPageNumber

        m_pBookLayoutManager = New FENDEVEXBookLayoutManager
        m_pTemplateKeys = m_pBookLayoutManager.TemplateKeys(SectionKey)
        m_pTemplateNames = m_pBookLayoutManager.TemplateNames(SectionKey)

        m_sMasterTemplate = SectionProperties.GetProperty("MasterTemplate")
        m_pAlternateTemplateKeys = New Collection

        ' A stored master is located by key. iMaster is i - 1 because the Collection is 1-based
        ' and the combo is 0-based, so a master that is the third key gives SelectedIndex 2. If
        ' the stored key matches none of the keys, iMaster stays 0 and every template is listed as
        ' an alternate.
        If m_sMasterTemplate <> "" Then
            'loop around getting all the template names.
            For i = 1 To m_pTemplateKeys.Count
                sKey = m_pTemplateKeys(i)
                sName = m_pTemplateNames(sKey)
                Me.cmbMasterTemplate.Items.Add(sName)
                'identify the master template
                If sKey <> m_sMasterTemplate Then
                    'add all the other templates to the alternates listbox.
                    Me.lstAlternateTemplates.Items.Add(sName)
                    m_pAlternateTemplateKeys.Add(sKey)
                Else
                    iMaster = i - 1
                End If
            Next i
            Me.cmbMasterTemplate.SelectedIndex = iMaster
        Else
            ' With no stored master, the first key becomes the master and is left out of the
            ' alternates. With zero keys, both lists stay empty and no index is set.
            If m_pTemplateKeys.Count > 0 Then
                m_sMasterTemplate = m_pTemplateKeys(1)
                'loop around getting all the template names.
                For i = 1 To m_pTemplateKeys.Count
                    sKey = m_pTemplateKeys(i)
                    sName = m_pTemplateNames(sKey)
                    Me.cmbMasterTemplate.Items.Add(sName)
                    'identify the master template
                    If sKey <> m_sMasterTemplate Then
                        'add all the other templates to the alternates listbox.
                        Me.lstAlternateTemplates.Items.Add(sName)
                        m_pAlternateTemplateKeys.Add(sKey)
                    Else
                        iMaster = i - 1
                    End If
                Next i
                Me.cmbMasterTemplate.SelectedIndex = 0
            End If
        End If


        ' With zero or one template there are no alternates, so only the page numbering tab stays
        ' usable and is shown.
        If Me.lstAlternateTemplates.Items.Count <= 0 Then
            Me.lstAlternateTemplates.Enabled = False
            Me.SSTabMethod.Enabled = False
            Me.optAddSubstituteAdd.Enabled = False
            Me.optAddSubstituteSub.Enabled = False
            Me.SSTabProperties.TabPages(0).Enabled = False  'master template
            Me.SSTabProperties.TabPages(1).Enabled = False  'alternate template
            Me.SSTabProperties.TabPages(2).Enabled = True   'page numbering
            Me.SSTabProperties.SelectedIndex = 2    'activate page numbering tab.
        Else
            Me.lstAlternateTemplates.Enabled = True
            Me.SSTabMethod.Enabled = True
            Me.optAddSubstituteAdd.Enabled = True
            Me.optAddSubstituteSub.Enabled = True
            ' This raises SelectedIndexChanged, but the handler exits while m_bInitializing is
            ' True. The direct call after the flag is cleared is what loads the first alternate's
            ' settings.
            Me.lstAlternateTemplates.SelectedIndex = 0
            Me.SSTabProperties.TabPages(0).Enabled = True
            Me.SSTabProperties.TabPages(1).Enabled = True
            Me.SSTabProperties.TabPages(2).Enabled = True
            Me.SSTabProperties.SelectedIndex = 0    'activate master template 
        End If
        m_bInitializing = False

        If Me.lstAlternateTemplates.Items.Count > 0 Then
            ' Loading the alternate's stored settings sets options and text boxes. Their handlers
            ' now run UpdateProperties, which enables OK.
            lstAlternateTemplates_SelectedIndexChanged(Me.lstAlternateTemplates, New System.EventArgs)
        End If

        ' Done last so that OK becomes enabled only through an edit the user makes after the
        ' dialog opens.
        Me.cmdOK.Enabled = False
    End Sub

    ''' <summary>
    ''' Rewrites the whole section state from the controls, not just the one that changed, so any
    ''' handler can call it. The alternate settings go under the selected alternate's key.
    ''' </summary>
    Private Sub UpdateProperties()
        Dim sKey As String
        Dim pAlternateTemplateProperties As IPropertySet

        SectionProperties.SetProperty("ContinuePageNumbers", optPageNumberingContinue.Checked)
        ' Non-numeric text, or a value past the Integer range, leaves the stored NewPageNumber
        ' unchanged. CInt rounds to even, so "2.5" gives 2 and "3.5" gives 4.
        If IsNumeric(txtPageNumber.Text) AndAlso Math.Abs(CDbl(txtPageNumber.Text)) < Integer.MaxValue Then
            SectionProperties.SetProperty("NewPageNumber", CInt(txtPageNumber.Text))
        End If

        'set the master template.
        If Me.cmbMasterTemplate.Items.Count > 0 Then
            ' Combo index + 1 gives the 1-based key; for example, index 0 writes
            ' m_pTemplateKeys(1).
            sKey = m_pTemplateKeys(Me.cmbMasterTemplate.SelectedIndex + 1)
            SectionProperties.SetProperty("MasterTemplate", sKey)
        Else
            SectionProperties.SetProperty("MasterTemplate", "")
        End If

        'set the currently selected alternates template.
        If Me.lstAlternateTemplates.Items.Count > 0 Then
            ' A new set replaces whatever was stored under the selected alternate's key. The sets
            ' stored for other alternates are not touched.
            pAlternateTemplateProperties = New PropertySet
            sKey = m_pAlternateTemplateKeys(Me.lstAlternateTemplates.SelectedIndex + 1)

            If Me.optAddSubstituteAdd.Checked Then    'Add
                pAlternateTemplateProperties.SetProperty("Method", "Add")
            Else    'SUBSTITUTE
                pAlternateTemplateProperties.SetProperty("Method", "Substitute")
            End If

            'write the add options.
            If Me.optAddEnd.Checked Then
                pAlternateTemplateProperties.SetProperty("AddMethod", "AddToEnd")   'all alternate go to end
            ElseIf Me.optAddAlternate.Checked Then
                pAlternateTemplateProperties.SetProperty("AddMethod", "AddAlternating") 'alternate between master pages.
            ElseIf Me.optAddPage.Checked Then
                pAlternateTemplateProperties.SetProperty("AddMethod", "AddAtPage")  'alternate added begining at a particular page
            End If
            ' Both add and substitute options are stored whatever Method is chosen, so switching
            ' methods keeps the other settings. Non-numeric page text, or a value past the Integer
            ' range, is stored as 1.
            If IsNumeric(Me.txtInsertPageNumber.Text) AndAlso Math.Abs(CDbl(Me.txtInsertPageNumber.Text)) < Integer.MaxValue Then
                pAlternateTemplateProperties.SetProperty("AddPageNumber", CInt(Me.txtInsertPageNumber.Text))
            Else
                pAlternateTemplateProperties.SetProperty("AddPageNumber", 1)
            End If

            'write the substitute options.
            If Me.optSubstituteAlternate.Checked Then
                pAlternateTemplateProperties.SetProperty("SubstituteMethod", "SubstituteAlternating")
            Else
                pAlternateTemplateProperties.SetProperty("SubstituteMethod", "SubstitutePages")
            End If
            ' Uses the same numeric check as AddPageNumber, so the text is stored as a single
            ' Integer, and anything that fails the check is stored as 1.
            If IsNumeric(Me.txtSubstitutePageNumbers.Text) AndAlso Math.Abs(CDbl(Me.txtSubstitutePageNumbers.Text)) < Integer.MaxValue Then
                pAlternateTemplateProperties.SetProperty("SubstitutePageList", CInt(Me.txtSubstitutePageNumbers.Text))
            Else
                pAlternateTemplateProperties.SetProperty("SubstitutePageList", 1)
            End If

            SectionProperties.SetProperty(sKey, pAlternateTemplateProperties)
        End If

        ' Written on every update along with the other properties.
        SectionProperties.SetProperty("Version", 1)
        ' Any write enables OK. Load disables it again after its own initial writes.
        Me.cmdOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the alternates from every key except the new master, loads the first alternate's
    ''' stored settings into the controls, then writes everything back.
    ''' </summary>
    Private Sub cmbMasterTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMasterTemplate.SelectedIndexChanged
        Dim i As Object
        Dim sKey As String
        Dim sName As String

        If m_bInitializing Then Exit Sub

        ' A new collection keeps the keys aligned with the list rows, which are cleared and
        ' refilled below.
        m_pAlternateTemplateKeys = New Collection

        If Me.cmbMasterTemplate.Items.Count > 0 Then
            m_sMasterTemplate = m_pTemplateKeys(Me.cmbMasterTemplate.SelectedIndex + 1)
            ' Clearing leaves no selection, so the alternates handler sees index -1 and returns
            ' without reading any settings.
            Me.lstAlternateTemplates.Items.Clear()
            For i = 1 To m_pTemplateKeys.Count
                sKey = m_pTemplateKeys(i)
                sName = m_pTemplateNames(sKey)
                'identify the master template
                If sKey <> m_sMasterTemplate Then
                    'add the template to the alternates listbox only if not the master.
                    Me.lstAlternateTemplates.Items.Add(sName)
                    m_pAlternateTemplateKeys.Add(sKey)
                End If
            Next i

            If Me.lstAlternateTemplates.Items.Count > 0 Then
                ' This raises SelectedIndexChanged, which loads the first alternate's settings,
                ' because m_bInitializing is False by now.
                Me.lstAlternateTemplates.SelectedIndex = 0
            End If
        End If

        If Me.lstAlternateTemplates.Items.Count > 0 Then
            lstAlternateTemplates_SelectedIndexChanged(Me.lstAlternateTemplates, New System.EventArgs)
        End If

        ' Stores the new master key. The selected alternate's settings, just loaded into the
        ' controls, are written back through the numeric checks.
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Copies the stored settings of the selected alternate into the option buttons and text boxes.
    ''' It reads from SectionProperties and writes nothing itself.
    ''' </summary>
    Private Sub lstAlternateTemplates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAlternateTemplates.SelectedIndexChanged
        Dim sKey As String
        Dim pAlternateTemplateProperties As IPropertySet
        Dim sMethod As String
        Dim sAddMethod As String
        Dim sSubstituteMethod As String

        ' Clearing the list leaves no item selected.
        If m_bInitializing Or Me.lstAlternateTemplates.SelectedIndex < 0 Then Exit Sub

        ' Requires a property set already stored in SectionProperties under every alternate key.
        sKey = m_pAlternateTemplateKeys(Me.lstAlternateTemplates.SelectedIndex + 1)
        pAlternateTemplateProperties = SectionProperties.GetProperty(sKey)
        ' Any Method value other than "Add", including a missing one, selects Substitute.
        sMethod = pAlternateTemplateProperties.GetProperty("Method")
        'get the method.
        If sMethod = "Add" Then
            Me.optAddSubstituteAdd.Checked = True
        Else
            Me.optAddSubstituteSub.Checked = True
        End If
        'get the AddMethod.
        sAddMethod = pAlternateTemplateProperties.GetProperty("AddMethod")
        ' An AddMethod value that matches none of the three names leaves the add options as they
        ' were.
        If sAddMethod = "AddToEnd" Then
            Me.optAddEnd.Checked = True
        ElseIf sAddMethod = "AddAlternating" Then
            Me.optAddAlternate.Checked = True
        ElseIf sAddMethod = "AddAtPage" Then
            Me.optAddPage.Checked = True
        End If
        ' The stored value is assigned straight to Text and relies on implicit conversion.
        Me.txtInsertPageNumber.Text = pAlternateTemplateProperties.GetProperty("AddPageNumber")

        'get the SubstituteMethod.
        sSubstituteMethod = pAlternateTemplateProperties.GetProperty("SubstituteMethod")
        If sSubstituteMethod = "SubstituteAlternating" Then
            Me.optSubstituteAlternate.Checked = True
        ElseIf sSubstituteMethod = "SubstitutePages" Then
            Me.optSubstitutePage.Checked = True
        End If
        ' A stored SubstitutePageList that is not numeric is shown as 1.
        If IsNumeric(pAlternateTemplateProperties.GetProperty("SubstitutePageList")) Then
            Me.txtSubstitutePageNumbers.Text = pAlternateTemplateProperties.GetProperty("SubstitutePageList")
        Else
            Me.txtSubstitutePageNumbers.Text = 1
        End If
    End Sub

    '------------------------------------------------------------------------------------------------
    Private Sub optAddSubstituteAdd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAddSubstituteAdd.CheckedChanged
        ' CheckedChanged fires for both the button being cleared and the button being checked.
        ' Acting only on the checked one runs UpdateProperties once per switch. sender.Checked is
        ' late-bound, which Option Strict Off allows.
        If CBool(sender.Checked) = False Then Exit Sub
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub optAddSubstituteSub_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAddSubstituteSub.CheckedChanged
        If CBool(sender.Checked) = False Then Exit Sub
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub optAddEnd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAddEnd.CheckedChanged
        If CBool(sender.Checked) = False Then Exit Sub
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub optAddAlternate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAddAlternate.CheckedChanged
        If CBool(sender.Checked) = False Then Exit Sub
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub optAddPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAddPage.CheckedChanged
        If CBool(sender.Checked) = False Then Exit Sub
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub optSubstituteAlternate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSubstituteAlternate.CheckedChanged
        If CBool(sender.Checked) = False Then Exit Sub
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub optSubstitutePage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSubstitutePage.CheckedChanged
        If CBool(sender.Checked) = False Then Exit Sub
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    ''' <summary>
    ''' TextChanged fires on every keystroke, so the stored AddPageNumber follows the text as it is
    ''' typed. Partial text that fails the numeric check is stored as 1.
    ''' </summary>
    Private Sub txtInsertPageNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInsertPageNumber.TextChanged
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub txtSubstitutePageNumbers_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubstitutePageNumbers.TextChanged
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub optPageNumberingContinue_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPageNumberingContinue.CheckedChanged
        ' Same single-fire rule as the other option handlers: only the newly checked button writes
        ' ContinuePageNumbers.
        If CBool(sender.Checked) = False Then Exit Sub
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub optPageNumberingStart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPageNumberingStart.CheckedChanged
        If CBool(sender.Checked) = False Then Exit Sub
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Each keystroke rewrites NewPageNumber; text that fails the numeric check leaves the stored
    ''' value unchanged.
    ''' </summary>
    Private Sub txtPageNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPageNumber.TextChanged
        If m_bInitializing Then Exit Sub

        UpdateProperties()
    End Sub

    '----------------------------------------------------------------------
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closes without calling the manager or the refresh command. Any edits already written to
        ' SectionProperties stay in the caller's object.
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'write the section and template properties to the book layout.
        Dim myAppRef As Object
        Dim pCmdItem As ICommandItem
        Dim pIUID As UID
        Dim pApp As IApplication
        Dim pDocDirty As IDocumentDirty
        Dim pMxDoc As IMxDocument

        'this forces and update command to be queued most likely due to the massive amount of data changed.
        myAppRef = CreateObject("esriFramework.AppRef")
        ' AppRef gives the running ArcMap application. Assigning it and its Document to interface
        ' variables queries the other interfaces implicitly.
        pApp = myAppRef
        pMxDoc = pApp.Document
        pDocDirty = pMxDoc
        pDocDirty.SetDirty()

        'update the section properties - hasn't been modified due to being passed by reference.
        m_pBookLayoutManager.UpdateSectionProperties(SectionKey, SectionProperties)

        'execute the RefreshTOC command...and I mean EXECUTE.
        pIUID = New UID
        pIUID.Value = "VelteTro.RefreshTOC"
        ' Find returns Nothing when no command with this UID is on the command bars; the refresh
        ' is then skipped and the dialog still closes.
        pCmdItem = pApp.Document.CommandBars.Find(pIUID, False, False)
        If Not pCmdItem Is Nothing Then
            pCmdItem.Execute()
        End If

        Me.Close()
    End Sub

End Class

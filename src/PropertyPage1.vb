Imports System.Runtime.InteropServices
Imports AddinExpress.MSO

<Guid("08BDB1E8-2253-4911-AFF3-1BA48B49B65B"), _
ProgId("PropertyPage1.OutlookPage")> _
Partial Public Class PropertyPage1
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Variable Declarations"
    ''' <summary>
    ''' While True, every change handler skips OnStatusChange, so filling the controls from the
    ''' registry in Load does not mark the page changed.
    ''' </summary>
    Private TrackStatusChanges As Boolean
#End Region


#Region "Form Events"
    ''' <summary>
    ''' Writes every setting under HKEY_CURRENT_USER\Software\AutoBCC; each value name must match
    ''' the one Load reads, or the saved setting will not come back.
    ''' </summary>
    Private Sub PropertyPage1_Apply(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Apply
        ' One of the properties on the page was changed

        ' Read the value from the check box and save it to the registry
        My.Computer.Registry.SetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "Enabled", chkActivate.Checked)

        ' Read the value from the text box and save it to the registry
        My.Computer.Registry.SetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "DestinationAddress", txtDestinationAddress.Text)

        ' Read the value from the radio button and save it to the registry
        My.Computer.Registry.SetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "CC", roCC.Checked)

        ' Read the value from the radio button and save it to the registry
        My.Computer.Registry.SetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "BCC", roBCC.Checked)

        ' Read the value from the check box and save it to the registry
        My.Computer.Registry.SetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "DisplayBanner", chkDisplay.Checked)

        My.Computer.Registry.SetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "KeywordIncludes", roInclude.Checked)

        My.Computer.Registry.SetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "KeywordExcludes", roExclude.Checked)

        ' Keywords are stored exactly as typed, comma separated as the group label asks, with no
        ' splitting or trimming here.
        My.Computer.Registry.SetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "SubjectInclusions", txtSubjectInclusions.Text)

        My.Computer.Registry.SetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "SubjectExclusions", txtSubjectExclusions.Text)
    End Sub

    ''' <summary>
    ''' Any change reported through OnStatusChange counts, so the page is always flagged dirty and
    ''' Apply becomes available.
    ''' </summary>
    Private Sub PropertyPage1_Dirty(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXDirtyEventArgs) Handles MyBase.Dirty
        ' This event fires when one of the properties on the page changes
        e.Dirty = True
    End Sub

#End Region

    ''' <summary>
    ''' Reads the current settings from the registry into the controls each time the page loads, so
    ''' the page always reflects what Apply last saved.
    ''' </summary>
    Private Sub PropertyPage1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Normally I would use the default behaviour of the pattern as coded in others, however in this case because 
        ' the registry is user based and not incorporating Roaming, I use the registry as the home for virtual settings
        ' and go to it during the load event and set the form up to reflect the current setting in the registry
        ' This is imperitive to the functioning of the bcc dialog that sits all off in its own world, not really an
        ' an add-in so to speak. So this control synchs up with the registry when the property page changes and that 
        ' will work.

        ' Suspend tracking for the StatusChange event so that when the form loads it does NOT
        ' flag the STATE as changed
        TrackStatusChanges = True

        ' Read the values from the registry and set corresponding control states accordingly
        Me.chkActivate.Checked =
        My.Computer.Registry.GetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "Enabled", False)
        ' If the AutoBCC key itself is absent, GetValue returns Nothing, which becomes False or
        ' empty text, so the defaults given here apply only when the key exists but the value does
        ' not.
        Me.txtDestinationAddress.Text =
        My.Computer.Registry.GetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "DestinationAddress", "")
        Me.roCC.Checked =
        My.Computer.Registry.GetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "CC", False)
        ' roCC and roBCC share a group box, so setting one True clears the other; when both stored
        ' values are True, the later line (BCC) wins, and when both are False neither is selected.
        Me.roBCC.Checked =
        My.Computer.Registry.GetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "BCC", True)
        Me.chkDisplay.Checked =
        My.Computer.Registry.GetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "DisplayBanner", True)
        Me.roExclude.Checked =
        My.Computer.Registry.GetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "KeywordExcludes", False)
        ' Same rule as CC/BCC: Include is read last, so it wins when both stored values are True.
        Me.roInclude.Checked =
        My.Computer.Registry.GetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "KeywordIncludes", False)
        Me.txtSubjectExclusions.Text =
        My.Computer.Registry.GetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "SubjectExclusions", "")
        Me.txtSubjectInclusions.Text =
        My.Computer.Registry.GetValue(
        "HKEY_CURRENT_USER\Software\AutoBCC", "SubjectInclusions", "")

        ' Falls back to Exclude when neither mode was stored; TrackStatusChanges is still True
        ' here, so this default does not mark the page changed.
        If Me.roExclude.Checked = False And Me.roInclude.Checked = False Then
            Me.roExclude.Checked = True
        End If

        ' Call method to set the control state based on check box setting
        SetControlState()

        ' Resume tracking for the StatusChange event now that the form has loaded
        TrackStatusChanges = False
    End Sub

    Private Sub txtDestinationAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDestinationAddress.TextChanged
        ' Flag that any changes made to the text field flag the OnStatusChanged event
        ' Tied to the textbox on the property page NOT in the registry
        If TrackStatusChanges = False Then
            ' Same guard in every handler: only user edits after Load mark the page changed.
            OnStatusChange()
        End If
    End Sub

    Private Sub roCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles roCC.CheckedChanged
        ' Ensure that changing the setting of the CC radio button property test flags the OnStatus modified
        ' Used by the VB.Net property page to identify that a changed property has requested an OnStatuschanged event
        ' for the Add-in, in vb6 this is done automatically but not in .Net
        If TrackStatusChanges = False Then
            OnStatusChange()
        End If
    End Sub

    Private Sub roBCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles roBCC.CheckedChanged
        ' Ensure that changing the setting of the BCC radio button property test flags the OnStatus modified
        ' Used by the VB.Net property page to identify that a changed property has requested an OnStatuschanged event
        ' for the Add-in, in vb6 this is done automatically but not in .Net
        If TrackStatusChanges = False Then
            OnStatusChange()
        End If
    End Sub

    Private Sub chkActivate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivate.CheckedChanged
        ' Flag the fact that the property has been changed in the UI and needs to go to the registry
        If TrackStatusChanges = False Then
            OnStatusChange()
        End If
        ' Runs outside the guard so the enabled state follows the check box during Load as well as
        ' on user clicks.
        SetControlState()
    End Sub

    ''' <summary>
    ''' Enables the copy settings only while chkActivate is checked; chkActivate itself is never
    ''' disabled, so the user can always turn copying back on.
    ''' </summary>
    Public Sub SetControlState()

        If chkActivate.Checked Then
            txtDestinationAddress.Enabled = True
            roCC.Enabled = True
            roBCC.Enabled = True
            ' chkDisplay is hidden in the designer, but its value is still loaded, saved and
            ' enabled with the rest.
            chkDisplay.Enabled = True
            roExclude.Enabled = True
            roInclude.Enabled = True
            txtSubjectInclusions.Enabled = True
            txtSubjectExclusions.Enabled = True
        Else
            txtDestinationAddress.Enabled = False
            roCC.Enabled = False
            roBCC.Enabled = False
            chkDisplay.Enabled = False
            roExclude.Enabled = False
            roInclude.Enabled = False
            txtSubjectInclusions.Enabled = False
            txtSubjectExclusions.Enabled = False
        End If

    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim aboutBox As New AboutForm1
        aboutBox.ShowDialog()
    End Sub

    Private Sub chkDisplay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisplay.CheckedChanged
        If TrackStatusChanges = False Then
            OnStatusChange()
        End If
    End Sub

    Private Sub txtSubjectExclude_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubjectExclusions.TextChanged
        If TrackStatusChanges = False Then
            OnStatusChange()
        End If
    End Sub

    Private Sub LinkLabelAddress_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelAddress.LinkClicked
        System.Diagnostics.Process.Start("http://www.selvaviatechnology.com")
    End Sub

    Private Sub roExclude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles roExclude.CheckedChanged
        If TrackStatusChanges = False Then
            OnStatusChange()
        End If
    End Sub

    Private Sub roInclude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles roInclude.CheckedChanged
        If TrackStatusChanges = False Then
            OnStatusChange()
        End If
    End Sub

    Private Sub txtSubjectInclusions_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubjectInclusions.TextChanged
        If TrackStatusChanges = False Then
            OnStatusChange()
        End If
    End Sub
End Class

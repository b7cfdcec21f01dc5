''' <summary>
''' Settings dialog where the user sees the customer code and name, can re-activate through a
''' separate dialog, and edits the base markup rate and the visible price columns. OnLoad translates
''' the form and calls Populate, which fills the controls from Root.DataService and Root.Settings
''' and then snapshots the editable values. On closing with OK, the current values are compared with
''' that snapshot, and SaveSettings runs only when they differ.
''' </summary>
Public Class frmSettings
    Inherits frmBaseDialogue

    ''' <summary>
    ''' Set to True for the duration of each Populate call.
    ''' </summary>
    Private populating As Boolean = True
    ''' <summary>
    ''' Snapshot from SettingsToString, taken at the end of Populate and compared in OnClosing.
    ''' </summary>
    Private oldSettings As String = ""

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        SetupForm()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.Translator.GetString("frmSettings.Text")
        Me.txtCustomerCode.Properties.Buttons(0).Caption = Root.Translator.GetString("btnChange.Text")
        Populate()
    End Sub

    Private Sub Populate()
        populating = True

        Translate()

        txtCustomerCode.Text = Root.DataService.CustomerCode
        txtCustomerName.Text = Root.DataService.CustomerName

        ' Each of these layout items is shown only when its enabling setting is True and hidden
        ' otherwise.
        CheckLayoutItemVisibility(itmBaseMarkupRate, Root.Settings.GetSetting("EnableBaseMarkupRate", False))
        CheckLayoutItemVisibility(itmVisiblePrices, Root.Settings.GetSetting("EnablePriceSelection", False))

        txtBaseMarkupRate.Value = Root.DataService.BaseMarkupRate

        Dim pCols = Root.Settings.GetList("AvailablePriceCols")
        cbVisiblePrices.Properties.Items.Clear()
        ' Every available column becomes a check item keyed by its column name with a translated
        ' caption, checked when it is in the user's visible list.
        For Each pCol In pCols
            Dim bVisible = Root.Settings.UserVisiblePriceCols.Contains(pCol)
            Dim chk As CheckState = CheckState.Unchecked
            If (bVisible) Then chk = CheckState.Checked
            cbVisiblePrices.Properties.Items.Add(pCol, Root.Translator.GetString(pCol), chk, True)
        Next

        ' Taken after every control is filled, so any later difference comes only from user edits.
        oldSettings = SettingsToString()
        populating = False
    End Sub

    Private Sub CheckLayoutItemVisibility(ByVal itm As DevExpress.XtraLayout.LayoutItem, ByVal condition As Boolean)
        If condition Then
            itm.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Else
            itm.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
    End Sub

    Private Sub Translate()
        For Each itm As DevExpress.XtraLayout.LayoutItem In LayoutControl1.Root.Items
            ' A layout item named "itmX" takes its caption from "lblX.Text", e.g.
            ' itmBaseMarkupRate uses lblBaseMarkupRate.Text.
            If itm.Name.StartsWith("itm") Then
                itm.Text = Root.Translator.GetString("lbl" & itm.Name.Substring(3) & ".Text")
            End If
        Next
    End Sub

    Private Sub txtCustomerCode_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtCustomerCode.ButtonClick
        Dim f As New dlgActivate
        f.ShowDialog()
        Dim activationCode As String = f.ActivationCode
        f.Dispose()
        ' An empty code skips activation entirely.
        If Not activationCode = "" Then
            Try
                Root.DataService.ActivateUser(activationCode)
                ' Refreshes the code and name, but also reloads the rate and checks and resets the
                ' snapshot, discarding any unsaved edits.
                Populate()
            Catch ex As Exception
                Utility.ShowError(ex.Message)
            End Try
        End If
    End Sub

    Private Function SettingsToString() As String
        ' Joins both editable values for change detection, e.g. rate 1.5 with "A, B" checked gives
        ' "1.5.A, B".
        Return String.Format("{0}.{1}", txtBaseMarkupRate.EditValue, cbVisiblePrices.EditValue)
    End Function

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            ' A close without OK, or with unchanged values, saves nothing.
            If Not SettingsToString() = oldSettings Then
                SaveSettings()
            End If
        End If
    End Sub

    Private Sub SaveSettings()
        Dim visiblePriceCols As String
        ' Turns the checked list "A, B" into "A|B".
        visiblePriceCols = cbVisiblePrices.EditValue.ToString.Replace(",", "|")
        visiblePriceCols = visiblePriceCols.Replace(" ", "")

        ' Invariant culture keeps "." as the decimal separator whatever the user's locale.
        Dim baseMarkupRate As String = txtBaseMarkupRate.Value.ToString(Globalization.NumberFormatInfo.InvariantInfo)
        Try
            Root.DataService.SetUserPref("BaseMarkupRate", baseMarkupRate)
            Root.DataService.SetUserPref("UserVisiblePriceCols", visiblePriceCols)
            ' Raised only after both prefs are stored; on failure the error is shown and the
            ' dialog still closes.
            EventCoordinator.SettingsChanged()
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try
    End Sub
End Class

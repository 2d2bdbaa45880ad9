' Saves the form's size, position and save-settings choice to My.Settings on every close, and the
' option selections only when that box is checked. It also checks RefEdit range inputs, showing or
' clearing an ErrorProvider message on each control.
Partial Class DraviVanForm
    Inherits System.Windows.Forms.Form


#Region "FeaturesAndSettingsPage"

    ''' <summary>
    ''' Bound to the form's Load event, so settings are restored or reset every
    ''' time the form opens.
    ''' </summary>
    Private Sub DraviVanForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ml_UpdateControls()
        setResetSettings()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)

        With My.Settings
            .DraviVanForm = Me.Size
            .DraviVanPosition = Me.Location
            .SaveSettings = chboxSaveSettings.Checked
            ' When unchecked, the option values are not written, so the values already in
            ' My.Settings stay as they were.
            If chboxSaveSettings.Checked = True Then
                .ComboBoxOrder = Ma_ComboBoxOrderSort.SelectedIndex
                .TableStyleIndex = ComboBoxTableStyle.SelectedIndex
                .DownloadDecimalPlaces = CInt(NumericUpDownPredictionDecimalPlaces.Value)
                .CheckBoxFormatConditions = Me.CheckBoxFormatConditions.Checked
                .ComboBoxTypeOutput = Ma_ComboBoxTypeOutput.SelectedIndex
                .BackColor = Ma_ButtonColor.BackColor
            End If
            ' Save runs whether or not the box is checked, so size, position and the flag persist
            ' on every close.
            .Save()
        End With
    End Sub

#End Region


#Region "Control Validation"

    Private Function ValidatEmptyRefEdit(ByRef refObject As RefEditControl.Excel2010RefEdit) As Boolean
        ' Nothing converts to False for a Boolean, so the function returns False unless the Else
        ' branch sets it.
        Dim res As Boolean = Nothing
        Dim arange As String = refObject.RefEditValue
        If String.IsNullOrEmpty(arange) Then
            ErrorProvider.SetError(refObject, DraviVanManager.TextEmptyAddress)
        Else
            ' An empty message clears an earlier error, so a corrected field loses its marker.
            ErrorProvider.SetError(refObject, String.Empty)
            res = True
        End If
        Return res
    End Function

    Private Function ValidateRefEditSheetAddress(ByRef refObject As RefEditControl.Excel2010RefEdit) As Boolean
        Dim res As Boolean = Nothing
        Dim arange As String = refObject.RefEditValue
        If DraviVanManager.CheckRangeAddress(arange) = False Then
            ErrorProvider.SetError(refObject, DraviVanManager.TextErrorAddress)
        Else
            ErrorProvider.SetError(refObject, String.Empty)
            res = True
        End If
        Return res
    End Function

#End Region

End Class

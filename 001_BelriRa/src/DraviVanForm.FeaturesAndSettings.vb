Partial Class DraviVanForm
    Inherits System.Windows.Forms.Form

    Private cbOutputDirection As System.Windows.Forms.ComboBox
    Private cbParamsOrder As System.Windows.Forms.ComboBox
    Private btnTableStyle As System.Windows.Forms.Button


#Region "FeaturesAndSettingsPage"

    ''' <summary>
    ''' Bound to the form's Load event despite its name, so settings are restored or reset every
    ''' time the form opens.
    ''' </summary>
    Private Sub TabPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setResetSettings()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Settings below are saved whether or not e.Cancel was set.
        MyBase.OnClosing(e)

        ' Size, position and the save flag are always stored; the other choices only when the save
        ' box is ticked.
        With My.Settings
            .DraviVanForm = Me.Size
            .DraviVanPosition = Me.Location
            .SaveSettings = checkSaveSettings.Checked
            If checkSaveSettings.Checked = True Then
                .ComboBoxOrder = cbParamsOrder.SelectedIndex
                .TableStyleIndex = cbTableStyle.SelectedIndex
                .DownloadDecimalPlaces = CInt(nudDecimalPlaces.Value)
                .CheckBoxFormatConditions = Me.checkFormatConditions.Checked
                .ComboBoxTypeOutput = cbOutputDirection.SelectedIndex
                .BackColor = btnTableStyle.BackColor
                saveTableStyleList()
            End If
            .Save()
            deleteBakFiles()
        End With
    End Sub

#End Region


#Region "Control Validation"

    Private Function ValidatEmptyRefEdit(ByRef refObject As RefEditControl.Excel2010RefEdit) As Boolean
        ' Nothing converts to False, so an empty value returns False.
        Dim res As Boolean = Nothing
        Dim arange As String = refObject.RefEditValue
        If String.IsNullOrEmpty(arange) Then
            ErrorProvider1.SetError(refObject, DraviVanManager.TextEmptyAddres)
        Else
            ' An empty message clears the error icon.
            ErrorProvider1.SetError(refObject, String.Empty)
            res = True
        End If
        Return res
    End Function

    Private Function ValidateRefEditSheetAddress(ByRef refObject As RefEditControl.Excel2010RefEdit) As Boolean
        Dim res As Boolean = Nothing
        Dim arange As String = refObject.RefEditValue
        If DraviVanManager.CheckRangeAddress(arange) = False Then
            ErrorProvider1.SetError(refObject, DraviVanManager.TextErrorAddres)
        Else
            ErrorProvider1.SetError(refObject, String.Empty)
            res = True
        End If
        Return res
    End Function

#End Region

End Class

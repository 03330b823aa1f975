''' <summary>
''' Records how an existing sensor should be reprogrammed, writing the choices into shared
''' CodeModuleProduction fields. OK copies the radio choice, rebuilds the programming switch string
''' from scratch, sets the ProMate flag when any sensor option is ticked, then marks the unit as
''' old. Cancel closes and leaves all of that state unchanged.
''' </summary>
Public Class frmExistingSensorChoices

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        CodeModuleProduction.OldUnitProgramRadio = chkProgramRadio.Checked

        ' Resetting before appending stops a repeated OK from piling up old switches. For example,
        ' with ID and EEPROM ticked the string becomes "/MI /ME " with a trailing space and the
        ' flag is true; with none ticked the string stays empty and the flag false.
        CodeModuleProduction.OldUnitProgrammingChoices = ""
        CodeModuleProduction.OldUnitProgramWithProMate = False

        If chkProgramSensorProgram.Checked Then
            CodeModuleProduction.OldUnitProgramWithProMate = True
            CodeModuleProduction.OldUnitProgrammingChoices &= "/MP "
        End If

        If chkProgramSensorID.Checked Then
            CodeModuleProduction.OldUnitProgramWithProMate = True
            CodeModuleProduction.OldUnitProgrammingChoices &= "/MI "
        End If

        If chkProgramSensorConfiguration.Checked Then
            CodeModuleProduction.OldUnitProgramWithProMate = True
            CodeModuleProduction.OldUnitProgrammingChoices &= "/MC "
        End If

        If chkProgramSensorEEPROM.Checked Then
            CodeModuleProduction.OldUnitProgramWithProMate = True
            CodeModuleProduction.OldUnitProgrammingChoices &= "/ME "
        End If

        ' Only set on OK, so Cancel leaves Old_Unit as it was.
        CodeModuleProduction.Old_Unit = True
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmExistingSensorChoices_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set at load to give the EEPROM option a two-line warning label.
        Me.chkProgramSensorEEPROM.Text = "Program the Sensor's EEPROM (OVERWRITES SERIAL NUMBER)" & vbNewLine & "Sensor defaults will still be written to EEPROM"
    End Sub
End Class

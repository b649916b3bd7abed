' Keeps a set of cable-sizing derating factors on the form consistent by clearing every value that
' depends on an input the user has just changed. Each Validated handler clears the fields computed
' from its control, and clearing usually reaches the derated ampacity field. Each factor button
' reads its inputs from the form and looks up one factor in the SQLite file CE.Sizing.db in the
' application folder. It writes the first matching row into the factor's text box. The factor
' buttons have no order enforced among them, but each one refuses to run while its driving input
' is empty; since input changes clear the factors, a factor is looked up again after its inputs
' change.
Imports System.Data.SQLite


Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm


    ''' <summary>
    ''' Insulation sits at the top of the dependency chain, so leaving it clears every downstream
    ''' input, factor and result, whether or not the typed value was accepted.
    ''' </summary>
    Private Sub SizeValInsulation_Validated(sender As Object, e As EventArgs) Handles SizeValInsulation.Validated
        Try

            ' An empty insulation value is allowed through unchecked; only non-empty text is
            ' tested against the list.
            If String.IsNullOrEmpty(SizeValInsulation.Text) = False Then
                ' Free text not found by ContainsText in the control's item list is rejected and
                ' blanked, so the K2A and K2B lookups only receive a listed insulation name or
                ' nothing.
                If Not SizeValInsulation.Items.ContainsText(SizeValInsulation.Text) Then
                    MsgBox("Currente value not correct ! " + ControlChars.NewLine + "Select data from list", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
                    SizeValInsulation.Text = Nothing
                End If

            End If

            ' The clearing runs after the check on every pass, including when the value was
            ' accepted unchanged.
            SizeValCustomDerating.Text = Nothing

            SizeValCircuitNumbers.Text = Nothing
            SizeValTemperatureAmbient.Text = Nothing
            SizeValK2A.Text = Nothing
            SizeValK3A.Text = Nothing

            SizeValSoilThermalResistivity.Text = Nothing
            SizeValK1.Text = Nothing
            SizeValTemperatureGround.Text = Nothing
            SizeValK2B.Text = Nothing
            SizeValK3B.Text = Nothing

            ' The derated ampacity, I2TK2S2 and DVpercCable results are cleared too, because they
            ' were computed from the insulation just replaced.
            SizeValAmpacityDerated.Text = Nothing
            SizeValI2TK2S2.Text = Nothing
            SizeValDVpercCable.Text = Nothing


        Catch ex As Exception
            ' Every handler in this form reports errors the same way: a critical message box, then
            ' the message and stack trace are copied to the clipboard so the user can paste them.
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            ' The cursor is reset in Finally so it is restored whether the handler returns
            ' normally, exits early or fails.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Changing the custom derating clears both factor groups (K2A, K3A and K1, K2B, K3B), their
    ''' input values and the derated ampacity. It leaves insulation and the I2TK2S2 and DVpercCable
    ''' results untouched.
    ''' </summary>
    Private Sub SizeValCustomDerating_Validated(sender As Object, e As EventArgs) Handles SizeValCustomDerating.Validated
        Try

            SizeValCircuitNumbers.Text = Nothing
            SizeValTemperatureAmbient.Text = Nothing
            SizeValK2A.Text = Nothing
            SizeValK3A.Text = Nothing

            SizeValSoilThermalResistivity.Text = Nothing
            SizeValK1.Text = Nothing
            SizeValTemperatureGround.Text = Nothing
            SizeValK2B.Text = Nothing
            SizeValK3B.Text = Nothing

            SizeValAmpacityDerated.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Fills the custom derating with the default "1". When a value is already present, the user
    ''' must confirm the overwrite first.
    ''' </summary>
    Private Sub SizeBtnCustomDerating_Click(sender As Object, e As EventArgs) Handles SizeBtnCustomDerating.Click
        Try
            If String.IsNullOrEmpty(SizeValCustomDerating.Text) = False Then
                ' Button2 is the default button, so pressing Enter answers No and keeps the
                ' existing value.
                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' Assigning Text here does not itself raise Validated, so the downstream fields are
            ' cleared only when the control is later validated on losing focus.
            SizeValCustomDerating.Text = "1"

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The circuit count drives both K3A and K3B, so both are cleared along with the derated
    ''' ampacity.
    ''' </summary>
    Private Sub SizeValCircuitNumbers_Validated(sender As Object, e As EventArgs) Handles SizeValCircuitNumbers.Validated
        Try
            SizeValK3A.Text = Nothing

            SizeValK3B.Text = Nothing

            SizeValAmpacityDerated.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The ambient temperature only feeds K2A, so only that factor and the two results built from
    ''' the factors are cleared.
    ''' </summary>
    Private Sub SizeValTemperatureAmbient_Validated(sender As Object, e As EventArgs) Handles SizeValTemperatureAmbient.Validated
        Try
            SizeValK2A.Text = Nothing

            SizeValAmpacityCorrectionFactors.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the project's configured ambient temperature from application settings into the
    ''' field. No database lookup is made.
    ''' </summary>
    Private Sub SizeBtnTemperatureAmbient_Click(sender As Object, e As EventArgs) Handles SizeBtnTemperatureAmbient.Click
        Try
            ' CStr converts the stored setting to text for the lookup that SizeBtnK2A_Click later
            ' runs against this field.
            SizeValTemperatureAmbient.Text = CStr(My.Settings.PRJ_CurrentFrameworkTemperatureAmbient)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Any manual edit of K2A makes the combined correction factor and the derated ampacity stale.
    ''' </summary>
    Private Sub SizeValK2A_Validated(sender As Object, e As EventArgs) Handles SizeValK2A.Validated
        Try

            SizeValAmpacityCorrectionFactors.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Looks up K2A by ambient temperature and insulation type. Only the temperature is checked
    ''' before querying, and insulation is passed as it stands.
    ''' </summary>
    Private Sub SizeBtnK2A_Click(sender As Object, e As EventArgs) Handles SizeBtnK2A.Click
        Try
            ' An empty temperature stops the lookup before any connection is opened.
            If String.IsNullOrEmpty(SizeValTemperatureAmbient.Text) = True Then
                MsgBox("Temperature Ambient value not correct ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If


            Dim tmpConnection As New SQLiteConnection
            ' New=False is set so the sizing database file is opened as it stands rather than
            ' created; the path is the folder the executable runs from.
            tmpConnection.ConnectionString = "Data Source=" + My.Application.Info.DirectoryPath + "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            tmpConnection.Open()

            Dim SSQL As String
            ' Both values are bound as parameters rather than concatenated. LIKE without wildcard
            ' characters acts as a match that ignores ASCII case under SQLite's default rules, so
            ' insulation names need not match the stored case.
            SSQL = "SELECT FACTOR_K2A FROM CORRECTION_FACTORS_K2A 
                                    WHERE 
                                    AMBIENT_TEMPERATURE = @AmbientTemperature  
                                    And 
                                    INSULATION_TYPE  Like @InsulationType 
                                    ;"


            Dim ds As DataSet
            Dim dat As SQLiteDataAdapter
            Dim cmd As SQLiteCommandBuilder

            ds = New DataSet
            dat = New SQLiteDataAdapter(SSQL, tmpConnection)
            ' AddWithValue binds the temperature as the field's text, for example "30", so the
            ' equality test relies on how SQLite compares that text with the stored column.
            dat.SelectCommand.Parameters.AddWithValue("@AmbientTemperature", SizeValTemperatureAmbient.Text.ToString)
            dat.SelectCommand.Parameters.AddWithValue("@InsulationType", SizeValInsulation.Text.ToString)
            cmd = New SQLiteCommandBuilder(dat)
            dat.Fill(ds, "TmpSizingDB")

            ' Rows.Count - 1 <> -1 is true whenever at least one row came back. Zero rows give -1
            ' and take the Else branch; three rows give 2 and take the first branch.
            If ds.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then
                ' When several rows match, only the first one returned is used. No ORDER BY is
                ' given, so that is whichever row SQLite yields first.
                SizeValK2A.Text = ds.Tables("TmpSizingDB").Rows(0)("FACTOR_K2A").ToString
            Else
                ' No match blanks the factor, so a stale value cannot remain beside inputs it no
                ' longer fits.
                SizeValK2A.Text = Nothing
                MsgBox("Coefficient not applicable in relation to the reference parameters ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
            End If

            ' The connection is closed on the success and no-match paths. The DataSet keeps the
            ' copied rows after the connection closes.
            tmpConnection.Close()
            tmpConnection.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A manual K3A edit invalidates the combined correction factor and the derated ampacity, just
    ''' as the other factor fields do.
    ''' </summary>
    Private Sub SizeValK3A_Validated(sender As Object, e As EventArgs) Handles SizeValK3A.Validated
        Try

            SizeValAmpacityCorrectionFactors.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Looks up K3A from the circuit count alone. Unlike K2A and K2B, it does not depend on
    ''' insulation.
    ''' </summary>
    Private Sub SizeBtnK3A_Click(sender As Object, e As EventArgs) Handles SizeBtnK3A.Click
        Try
            If String.IsNullOrEmpty(SizeValCircuitNumbers.Text) = True Then
                MsgBox("Circuit Numbers value not correct ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim tmpConnection As New SQLiteConnection
            tmpConnection.ConnectionString = "Data Source=" + My.Application.Info.DirectoryPath + "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            tmpConnection.Open()

            Dim SSQL As String

            ' This table is matched with "=" on CIRCUITS, while the K3B lookup below uses LIKE on
            ' the same kind of column.
            SSQL = "SELECT FACTOR_K3A FROM CORRECTION_FACTORS_K3A 
                                     WHERE 
                                     CIRCUITS = @Circuits 
                                     ;"

            Dim ds As DataSet
            Dim dat As SQLiteDataAdapter
            Dim cmd As SQLiteCommandBuilder

            ds = New DataSet
            dat = New SQLiteDataAdapter(SSQL, tmpConnection)
            ' The circuit count is bound as the raw field text. No numeric parsing happens before
            ' the query.
            dat.SelectCommand.Parameters.AddWithValue("@Circuits", SizeValCircuitNumbers.Text.ToString)
            cmd = New SQLiteCommandBuilder(dat)
            dat.Fill(ds, "TmpSizingDB")

            ' The same one-or-more-rows test as the K2A lookup: an empty result leads to the Else
            ' branch.
            If ds.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then

                SizeValK3A.Text = ds.Tables("TmpSizingDB").Rows(0)("FACTOR_K3A").ToString
            Else
                SizeValK3A.Text = Nothing
                MsgBox("Coefficient not applicable in relation to the reference parameter ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
            End If

            tmpConnection.Close()
            tmpConnection.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Soil thermal resistivity accepts only the five exact strings listed. For example "1.5"
    ''' passes but "1.50" or "1,5" is rejected and blanked, so the LIKE lookup in SizeBtnK1_Click
    ''' sees only those spellings.
    ''' </summary>
    Private Sub SizeValSoilThermalResistivity_Validated(sender As Object, e As EventArgs) Handles SizeValSoilThermalResistivity.Validated
        Try
            If String.IsNullOrEmpty(SizeValSoilThermalResistivity.Text) = False Then
                ' The comparison is on the text itself, not a parsed number, so formatting must
                ' match exactly.
                Select Case SizeValSoilThermalResistivity.Text
                    Case "1", "1.5", "2", "2.5", "3"
                        'OK

                    Case Else
                        MsgBox("Currente value not correct ! " + ControlChars.NewLine + "Select data from list", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
                        SizeValSoilThermalResistivity.Text = Nothing

                End Select

            End If

            ' K1 is always cleared, even when the same resistivity is re-accepted, because it was
            ' derived from this field.
            SizeValK1.Text = Nothing


            SizeValAmpacityCorrectionFactors.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Editing K1 by hand clears the two values that combine the factors.
    ''' </summary>
    Private Sub SizeValK1_Validated(sender As Object, e As EventArgs) Handles SizeValK1.Validated
        Try

            SizeValAmpacityCorrectionFactors.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Looks up K1 from the soil thermal resistivity; the value has already been narrowed to the
    ''' five accepted strings by the Validated handler above.
    ''' </summary>
    Private Sub SizeBtnK1_Click(sender As Object, e As EventArgs) Handles SizeBtnK1.Click
        Try
            If String.IsNullOrEmpty(SizeValSoilThermalResistivity.Text) = True Then
                MsgBox("Soil Thermal Resistivity value not correct ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim tmpConnection As New SQLiteConnection
            tmpConnection.ConnectionString = "Data Source=" + My.Application.Info.DirectoryPath + "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            tmpConnection.Open()

            Dim SSQL As String

            ' LIKE with no wildcards added makes this an exact text match, apart from ASCII case.
            SSQL = "SELECT FACTOR_K1 FROM CORRECTION_FACTORS_K1 
                                     WHERE 
                                     SOIL_THERMAL_RESISTIVITY_COEFFICIENT LIKE @SoilThermalResistivity 
                                     ;"

            Dim ds As DataSet
            Dim dat As SQLiteDataAdapter
            Dim cmd As SQLiteCommandBuilder

            ds = New DataSet
            dat = New SQLiteDataAdapter(SSQL, tmpConnection)
            ' The parameter carries the text exactly as validated, for example "2.5".
            dat.SelectCommand.Parameters.AddWithValue("@SoilThermalResistivity", SizeValSoilThermalResistivity.Text.ToString)
            cmd = New SQLiteCommandBuilder(dat)
            dat.Fill(ds, "TmpSizingDB")

            If ds.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then

                SizeValK1.Text = ds.Tables("TmpSizingDB").Rows(0)("FACTOR_K1").ToString
            Else
                SizeValK1.Text = Nothing
                MsgBox("Coefficient not applicable in relation to the reference parameter ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
            End If

            tmpConnection.Close()
            tmpConnection.Dispose()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The ground temperature feeds only K2B, so that factor and the combined results are cleared.
    ''' </summary>
    Private Sub SizeValTemperatureGround_Validated(sender As Object, e As EventArgs) Handles SizeValTemperatureGround.Validated
        Try

            SizeValK2B.Text = Nothing

            SizeValAmpacityCorrectionFactors.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the configured ground temperature from application settings into the field; the K2B
    ''' lookup then uses it.
    ''' </summary>
    Private Sub SizeBtnTemperatureGround_Click(sender As Object, e As EventArgs) Handles SizeBtnTemperatureGround.Click
        Try
            SizeValTemperatureGround.Text = CStr(My.Settings.PRJ_CurrentFrameworkTemperatureGround)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Has no body, so editing K2B by hand clears nothing downstream, unlike the other factor
    ''' fields.
    ''' </summary>
    Private Sub SizeValK2B_Validated(sender As Object, e As EventArgs) Handles SizeValK2B.Validated
    End Sub

    ''' <summary>
    ''' Looks up K2B by ground temperature and insulation type, using the same query pattern as the
    ''' K2A lookup.
    ''' </summary>
    Private Sub SizeBtnK2B_Click(sender As Object, e As EventArgs) Handles SizeBtnK2B.Click
        ' The connection is declared before Try so that Finally can reach it on every path,
        ' including the early Exit Sub.
        Dim tmpConnection As New SQLiteConnection
        Try
            If String.IsNullOrEmpty(SizeValTemperatureGround.Text) = True Then
                MsgBox("Temperature Ground value not correct ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If


            tmpConnection.ConnectionString = "Data Source=" + My.Application.Info.DirectoryPath + "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            tmpConnection.Open()

            Dim SSQL As String
            ' The filter column is spelled INSTULATION_TYPE here, so the query depends on the
            ' table using that exact name.
            SSQL = "SELECT FACTOR_K2B FROM CORRECTION_FACTORS_K2B 
                                     WHERE 
                                     GROUND_TEMPERATURE = @GroundTemperature 
                                     AND
                                     INSTULATION_TYPE  LIKE @InsulationType 
                                     ;"

            Dim ds As DataSet
            Dim dat As SQLiteDataAdapter
            Dim cmd As SQLiteCommandBuilder

            ds = New DataSet
            dat = New SQLiteDataAdapter(SSQL, tmpConnection)
            dat.SelectCommand.Parameters.AddWithValue("@GroundTemperature", SizeValTemperatureGround.Text.ToString)
            dat.SelectCommand.Parameters.AddWithValue("@InsulationType", SizeValInsulation.Text.ToString)
            cmd = New SQLiteCommandBuilder(dat)
            dat.Fill(ds, "TmpSizingDB")

            If ds.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then

                SizeValK2B.Text = ds.Tables("TmpSizingDB").Rows(0)("FACTOR_K2B").ToString
            Else
                SizeValK2B.Text = Nothing
                MsgBox("Coefficient not applicable in relation to the reference parameters ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
            End If

            tmpConnection.Close()
            tmpConnection.Dispose()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            ' Dispose in Finally runs on every exit path, including after the earlier Close and
            ' Dispose on the success path.
            tmpConnection.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A manual K3B edit clears the combined correction factor and the derated ampacity.
    ''' </summary>
    Private Sub SizeValK3B_Validated(sender As Object, e As EventArgs) Handles SizeValK3B.Validated
        Try

            SizeValAmpacityCorrectionFactors.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Looks up K3B from the same circuit count as K3A. The two factors sit in separate tables and
    ''' are written to separate fields.
    ''' </summary>
    Private Sub SizeBtnK3B_Click(sender As Object, e As EventArgs) Handles SizeBtnK3B.Click
        Try
            If String.IsNullOrEmpty(SizeValCircuitNumbers.Text) = True Then
                MsgBox("Circuit Numbers value not correct ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim tmpConnection As New SQLiteConnection
            tmpConnection.ConnectionString = "Data Source=" + My.Application.Info.DirectoryPath + "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            tmpConnection.Open()

            Dim SSQL As String

            ' LIKE is used here where the K3A query uses "="; with no wildcards added, both match
            ' the bound circuit text.
            SSQL = "SELECT FACTOR_K3B FROM CORRECTION_FACTORS_K3B 
                                     WHERE 
                                     CIRCUITS LIKE @Circuits 
                                     ;"

            Dim ds As DataSet
            Dim dat As SQLiteDataAdapter
            Dim cmd As SQLiteCommandBuilder

            ds = New DataSet
            dat = New SQLiteDataAdapter(SSQL, tmpConnection)
            dat.SelectCommand.Parameters.AddWithValue("@Circuits", SizeValCircuitNumbers.Text.ToString)
            cmd = New SQLiteCommandBuilder(dat)
            dat.Fill(ds, "TmpSizingDB")

            ' When nothing comes back, K3B is blanked and the user is told the coefficient does
            ' not apply.
            If ds.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then

                SizeValK3B.Text = ds.Tables("TmpSizingDB").Rows(0)("FACTOR_K3B").ToString
            Else
                SizeValK3B.Text = Nothing
                MsgBox("Coefficient not applicable in relation to the reference parameter ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
            End If

            tmpConnection.Close()
            tmpConnection.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace

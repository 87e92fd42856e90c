' Applies one fixed look to an Infragistics grid or combo, passed as Object so every property is
' resolved at run time by late binding. The routine first sets flat mode, a draw filter and OS
' themes on the control. It then styles the whole display layout. Next, it styles each band from 0
' through MaxBandNumber in turn: column headers, header gradients, alternating rows and selected
' rows. Settings that only a combo needs are applied to the control itself last.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Math
Imports Infragistics.Win.UltraWinGrid

Partial Module GlobalModule
    ''' <summary>
    ''' The passed control must expose UseFlatMode, DrawFilter, UseOsThemes and DisplayLayout, or
    ''' the late-bound calls fail at run time. MaxBandNumber is inclusive, so the default 0 styles
    ''' only the root band, and a value of 2 styles bands 0, 1 and 2. A value at or beyond the band
    ''' count makes .Bands(i) throw.
    ''' </summary>
    Public Sub gp_SetColorScheme(ByVal ctrl As Object, Optional ByVal AutoFitColumns As Boolean = False, Optional ByVal DoResize As Boolean = False, Optional ByVal ShowRowSelector As Boolean = True, Optional ByVal isEditable As Boolean = True, Optional ByVal CellHighlight As Int16 = 10, Optional ByVal MaxBandNumber As Int16 = 0)

        ctrl.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        ctrl.DrawFilter = New NoRowBorders_DrawFilter

        ctrl.UseOsThemes = Infragistics.Win.DefaultableBoolean.True  'usethemes
        Dim i As Int16
        Dim c As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim isCombo As Boolean = False

        ' isCombo controls two later branches: it skips the row selector header styling inside the
        ' layout, and it enables the combo-only properties after the With block.
        If TypeOf ctrl Is UltraCombo Then
            isCombo = True
        End If


        With ctrl.DisplayLayout

            .Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
            .Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
            .Override.TemplateAddRowAppearance.BackColor = Color.LightYellow

            ' Read-only mode allows single row selection, makes a cell click select its row, and
            ' blocks add, delete and update. When isEditable is True these overrides are left as
            ' they were, not reset.
            If isEditable = False Then

                .Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
                .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
                .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
                .Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
                .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
                .Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
            End If

            .Appearance.BackColor = Color.White
            .Appearance.BackColorDisabled = Color.WhiteSmoke
            .Appearance.FontData.Name = "Verdana"
            .Appearance.FontData.SizeInPoints = 8

            .Override.MinRowHeight = 16
            .Override.DefaultRowHeight = 18

            ' Columns are enumerated band by band, so the bands must already exist, usually after
            ' data binding, before this routine runs.
            For i = 0 To MaxBandNumber
                For Each c In .Bands(i).Columns
                    c.Header.Appearance.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
                Next c
            Next i



            ' ThemedElementAlpha is set to transparent so the white-to-steel-blue header gradient
            ' shows, even though OS themes were turned on above.
            For i = 0 To MaxBandNumber
                .Bands(i).Override.HeaderAppearance.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
                .Bands(i).Override.HeaderAppearance.BackColor = Color.White
                .Bands(i).Override.HeaderAppearance.BackColor2 = Color.LightSteelBlue
                .Bands(i).Override.HeaderAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
                .Bands(i).Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
                .Bands(i).Override.HeaderAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
                .Bands(i).Override.HeaderAppearance.FontData.SizeInPoints = 8.5
                .Bands(i).Override.HeaderAppearance.FontData.Name = "Arial"
                .Bands(i).Override.HeaderAppearance.ForeColor = Color.Black
            Next i


            .Override.CellAppearance.BorderColor = Color.Gainsboro

            .CaptionAppearance.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
            .CaptionAppearance.BackColor = Color.White
            .CaptionAppearance.BackColor2 = Color.LightSteelBlue
            .CaptionAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
            .UseFixedHeaders = False

            ' The pale yellow, larger-font edit cell appearance is applied only when editing is
            ' allowed.
            If isEditable Then
                .Override.EditCellAppearance.BackColor = Color.FromArgb(255, 255, 192)
                .Override.EditCellAppearance.FontData.SizeInPoints = 10
            End If

            ' Alternate rows get a light diagonal hatch, and plain rows stay white with a
            ' Gainsboro border, so neighbouring rows can be told apart.
            For i = 0 To MaxBandNumber

                .Bands(i).Override.RowAlternateAppearance.BackColor = Color.White
                .Bands(i).Override.RowAlternateAppearance.BackColor2 = Color.GhostWhite
                .Bands(i).Override.RowAlternateAppearance.BackHatchStyle = Infragistics.Win.BackHatchStyle.LightDownwardDiagonal
                .Bands(i).Override.RowAlternateAppearance.BorderColor = Color.Transparent
                .Bands(i).Override.RowAppearance.BackColor = Color.White
                .Bands(i).Override.RowAlternateAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
                .Bands(i).Override.RowAppearance.BorderColor = Color.Gainsboro
            Next i

            ' When row selectors are shown they get a mirrored horizontal gradient. Otherwise they
            ' are switched off explicitly.
            If ShowRowSelector Then
                .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
                .Override.RowSelectorAppearance.BackColor = Color.White
                .Override.RowSelectorAppearance.BackColor2 = Color.LightSteelBlue
                .Override.RowSelectorAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalWithMirror
            Else
                .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
            End If


            ' Selected rows in every styled band share the same amber vertical gradient with navy
            ' text.
            For i = 0 To MaxBandNumber
                .Bands(i).Override.SelectedRowAppearance.BackColor = Color.FromArgb(251, 230, 148)
                .Bands(i).Override.SelectedRowAppearance.BackColor2 = Color.FromArgb(238, 149, 21)
                .Bands(i).Override.SelectedRowAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
                .Bands(i).Override.SelectedRowAppearance.ForeColor = Color.Navy
                .Bands(i).Override.SelectedRowAppearance.BackHatchStyle = Infragistics.Win.BackHatchStyle.None
            Next i

            ' Auto-fit is only ever switched on here. Passing False keeps whatever AutoFitStyle
            ' the layout already had.
            If AutoFitColumns Then
                .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
            End If

            ' The row selector header is styled on band 0 only, and never for a combo.
            If Not isCombo Then
                .Bands(0).Override.RowSelectorHeaderAppearance.BackColor = Color.White
                .Bands(0).Override.RowSelectorHeaderAppearance.BackColor2 = Color.LightSteelBlue
                .Bands(0).Override.RowSelectorHeaderAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
            End If

        End With

        ' These properties are set on the combo control itself, not on its layout.
        If isCombo = True Then
            ctrl.BorderStyle = Infragistics.Win.UIElementBorderStyle.Default
            ctrl.CharacterCasing = CharacterCasing.Normal
            ctrl.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
            ctrl.Appearance.BackColor = Color.White
        End If

    End Sub

End Module

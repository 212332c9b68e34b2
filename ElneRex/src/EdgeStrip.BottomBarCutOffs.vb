' Computes bottom-bar cut-off lengths for the edge strip and stores them in BarLths under
' Bot_ES_D, Bot_ES_E, Bot_MS_D and Bot_MS_E, with lap lengths in LapLths. The bridge length
' selects a row of the BarSizes range, which supplies two continuous and two epoxy bar sizes. The
' slab depth goes into one shared DevLthParams object, whose bar number and spacing are reset
' before each development-length call. Four passes over two bar rows and two moment plot series
' find cut-offs either by locating theoretical cut-off points against PhiMn or by taking 1.1 times
' the development length. Lap details are written to the LapA_Bot row of the intermediate results
' sheet.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports ElneRex.IntrinsicFunctions
Partial Public Class EdgeStrip

    ''' <summary>
    ''' BridgeLth is matched exactly against sheet values and compared with 110. BarLths and LapLths
    ''' are filled by key rather than returned.
    ''' </summary>
    Private Sub CutOffs_BottomBars(ByVal BridgeLth As Object, ByRef BarLths As BarLthsClass,
                                   ByRef LapLths As LapLthsClass) 'Bot_ES_D, E & F, Bot_MS_D & E

        Dim BarLth As Object
        Dim Row As Integer

        Dim LapLth As LapLthEnum

        Dim BarProps As BarPropertiesClass

        Dim xCoords As Excel.Range
        Dim Mu As Excel.Range

        Dim Key, LapKey As String

        Dim BarNum As Object

        Dim TCOs As New List(Of Double)

        Dim Bar, OffsetBar As Object
        Dim Lap As Object
        Dim Dia, OffsetDia As Object

        Dim SpanLth As Object

        Dim Ast As Double
        Dim dc, dcOffset As Double
        Dim DevLth As Double
        Dim PhiMn As Double
        Dim xMu, Mu_Mu As Double
        Dim Ratio As Object
        Dim LapClass As String
        Dim LapLth_New As Object

        Dim BarSpcg As Object
        Dim BarExtLth As Object

        Dim ws As Workbook = XL.ActiveWorkbook

        Dim DevLthParams As New DevelopmentLth.DevLthParameters

        Dim BarNumsContinuous As New List(Of Object)
        Dim BarNumsEpoxy As New List(Of Object)

        Dim BarSizes As Range

        Dim Epoxy As Boolean

        ' Epoxy stays False unless the cell text is exactly "Yes".
        If Tab.EdgeStrip.Range("EpoxyBars").Value = "Yes" Then
            Epoxy = True
        End If
        ' Concrete strength, steel strength and wear surface are fixed for every call. Bar number
        ' and spacing are set per pass just before each DevLth call, so later passes inherit
        ' whatever spacing an earlier pass left.
        With DevLthParams
            .BarLocation = DevelopmentLth.BarLocationEnum.Bottom
            .fc = 4
            .fy = 60
            .Epoxy = Epoxy
            .WearSurface = 0
        End With

        Dim SlabDepth As Object

        SlabDepth = GetSlabDepth(BridgeLth)
        DevLthParams.SlabDepth = SlabDepth


        ' Scans only the first nine BridgeLths rows. If none matches, Row stays 0.
        For i = 1 To 9
            If Tab.BarSizes.Range("BridgeLths").Rows(i).value = BridgeLth Then
                Row = i
                Exit For
            End If
        Next

        BarSizes = Tab.BarSizes.Range("BarSizes")

        ' Columns 1 and 2 hold the continuous bars, and Dia keeps the larger diameter of the two.
        For Col = 1 To 2

            Bar = BarSizes.Item(Row, Col).value
            BarNumsContinuous.Add(Bar)
            BarProps = GetBarProps(Bar)

            If BarProps.Dia > Dia Then
                Dia = BarProps.Dia
            End If
        Next

        ' Columns 3 and 4 hold the epoxy bars, and OffsetDia keeps the larger diameter. It is used
        ' for the effective depth of the Row1 = 2 passes.
        For Col = 1 To 2

            Bar = BarSizes.Item(Row, Col + 2).value
            BarNumsEpoxy.Add(Bar)
            BarProps = GetBarProps(Bar)

            If BarProps.Dia > OffsetDia Then
                OffsetDia = BarProps.Dia
            End If
        Next


        ' Row1 = 1 yields the D cut-offs and Row1 = 2 the E cut-offs. Col1 picks the end-span (1)
        ' or mid-span (2) plot series, and each of the four passes writes one BarLths entry at the
        ' bottom of the loop.
        For Row1 = 1 To 2
            For Col1 = 1 To 2

                Select Case Col1

                    Case 1
                        xCoords = Tab.PlotSeries.Range("xCoords1")
                        Mu = Tab.PlotSeries.Range("MuMax1")
                    Case 2
                        xCoords = Tab.PlotSeries.Range("xCoords2")
                        Mu = Tab.PlotSeries.Range("MuMax2")
                End Select

                ' Col1 - 1 turns the column into a zero-based index into the span lengths.
                SpanLth = GetSpanLths(BridgeLth)(Col1 - 1)

                If BridgeLth <= 110 Then
                    If Row1 = 1 Then

                        ' For bridges up to 110 the end-span D bar is not detailed, so both its
                        ' length and lap B are marked "N.A.".
                        If Col1 = 1 Then
                            BarLth = "N.A."
                            Key = "Bot_ES_D"
                            LapKey = "Bot_LapB"
                            LapLths(LapKey) = "N.A."


                        End If

                    ElseIf Row1 = 2 Then

                        If Col1 = 1 Then

                            Bar = BarNumsContinuous(0)
                            BarProps = GetBarProps(Bar)

                            ' Ast is twice one bar's area. The depth uses half of OffsetDia, not
                            ' this bar's own diameter.
                            Ast = BarProps.Area * 2
                            dc = SlabDepth - 1.5 - OffsetDia / 2
                            PhiMn = GetPhiMn(18.9996, dc, Ast, 4, 60)
                            TCOs = LocateTCOs(xCoords, Mu, PhiMn)

                            ' PhiMn comes from continuous bar 0, but the development length uses
                            ' epoxy bar 1.
                            Bar = BarNumsEpoxy(1)
                            DevLthParams.BarNum = Bar

                            DevLth = DevelopmentLth.DevLth(DevLthParams) / 12
                            BarExtLth = BarExtensionLth(dc, BarProps.Dia, SpanLth, BarLocation.Bottom) / 12

                            ' The length is the second cut-off point plus one development length,
                            ' e.g. 38.5 + 2.5 = 41.0.
                            If TCOs.Count > 0 Then
                                BarLth = TCOs(1) + DevLth
                            Else
                                BarLth = "N.A."
                            End If

                            Key = "Bot_ES_E"
                        ElseIf Col1 = 2 Then
                            Bar = BarNumsEpoxy(0)
                            BarProps = GetBarProps(Bar)

                            Ast = BarProps.Area * 2
                            dc = SlabDepth - 1.5 - OffsetDia / 2
                            PhiMn = GetPhiMn(18.9996, dc, Ast, 4, 60)
                            TCOs = LocateTCOs(xCoords, Mu, PhiMn)

                            Bar = BarNumsContinuous(1)
                            DevLthParams.BarNum = Bar

                            DevLth = DevelopmentLth.DevLth(DevLthParams) / 12
                            BarExtLth = BarExtensionLth(dc, BarProps.Dia, SpanLth, BarLocation.Bottom) / 12

                            If TCOs.Count > 0 Then
                                ' The bar spans between the two cut-off points plus a development
                                ' length past each one, e.g. 38.5 - 12.0 + 2 × 2.5 = 31.5.
                                BarLth = TCOs(1) - TCOs(0) + (DevLth * 2)
                            Else
                                BarLth = "N.A."
                            End If

                            Key = "Bot_MS_E"

                        End If
                    End If


                ElseIf 110 < BridgeLth Then

                    If Row1 = 1 Then

                        If Col1 = 1 Then
                            ' A spacing of 5 applies only to this DevLth call. The Bot_MS_D block
                            ' later resets it to 10 for every remaining pass.
                            BarSpcg = 5
                            DevLthParams.BarSpcg = BarSpcg

                            Bar = BarNumsContinuous(0)
                            DevLthParams.BarNum = Bar

                            BarNum = CStr(Bar)

                            BarProps = GetBarProps(Bar)

                            DevLth = DevelopmentLth.DevLth(DevLthParams) / 12
                            LapLth_New = DevLth

                            Ast = BarProps.Area * 2
                            dc = SlabDepth - 1.5 - BarProps.Dia / 2
                            PhiMn = GetPhiMn(18.9996, dc, Ast, 4, 60)

                            ' The D bar runs 1.1 times its development length back from the bridge
                            ' end, and the moment is read at that point, e.g. DevLth 2.5 gives
                            ' BarLth 2.75 and xMu = 120 - 2.75 = 117.25.
                            BarLth = (DevLth * 1.1)

                            Key = "Bot_ES_D"

                            xMu = BridgeLth - BarLth
                            Mu_Mu = Mux(xCoords, Mu, xMu)
                            LapClass = "A"

                            ' Below a moment of 1 the ratio is stored as the text "> 2" and the
                            ' lap stays class A. Otherwise a ratio under 2 gives a class B lap of
                            ' 1.3 ld, e.g. PhiMn 40 and Mu 25 give 1.6, so the lap becomes 3.25.
                            If Mu_Mu < 1 Then
                                Ratio = "> 2"
                            Else
                                Ratio = Math.Abs(PhiMn / Mu_Mu)
                                If Ratio < 2 Then
                                    LapLth_New = DevLth * 1.3
                                    LapClass = "B"
                                End If
                            End If

                            Dim Sheet = Tab.IntrmdResults

                            ' These values are overwritten in the same Row1 pass by the Bot_MS_D
                            ' block, which runs next and writes the same LapA_Bot row.
                            With Sheet.Range("LapA_Bot")
                                .Item(1, LapLthEnum.BarNum) = Bar
                                .Item(1, LapLthEnum.ld) = DevLth
                                .Item(1, LapLthEnum.Bars) = BarNum
                                .Item(1, LapLthEnum.PhiMn) = PhiMn
                                .Item(1, LapLthEnum.xMu) = xMu
                                .Item(1, LapLthEnum.Mu) = Mu_Mu
                                .Item(1, LapLthEnum.MnToMuRatio) = Ratio
                                .Item(1, LapLthEnum.LapClass) = LapClass
                                .Item(1, LapLthEnum.LapLth) = LapLth_New
                            End With

                        End If
                    ElseIf Row1 = 2 Then

                        If Col1 = 1 Then
                            Bar = BarNumsContinuous(0)
                            BarProps = GetBarProps(Bar)

                            Ast = BarProps.Area * 2
                            dc = SlabDepth - 1.5 - OffsetDia / 2
                            PhiMn = GetPhiMn(18.9996, dc, Ast, 4, 60)
                            TCOs = LocateTCOs(xCoords, Mu, PhiMn)

                            Bar = BarNumsEpoxy(1)
                            DevLthParams.BarNum = Bar

                            DevLth = DevelopmentLth.DevLth(DevLthParams) / 12
                            BarExtLth = BarExtensionLth(dc, BarProps.Dia, SpanLth, BarLocation.Bottom) / 12

                            If TCOs.Count > 0 Then
                                ' For long bridges the E bar extends past the second cut-off point
                                ' by BarExtensionLth rather than by the development length.
                                BarLth = TCOs(1) + BarExtLth
                            Else
                                BarLth = "N.A."
                            End If

                            Key = "Bot_ES_E"

                        ElseIf Col1 = 2 Then
                            Bar = BarNumsEpoxy(0)
                            BarProps = GetBarProps(Bar)

                            Ast = BarProps.Area * 2
                            dc = SlabDepth - 1.5 - OffsetDia / 2
                            PhiMn = GetPhiMn(18.9996, dc, Ast, 4, 60)
                            TCOs = LocateTCOs(xCoords, Mu, PhiMn)

                            Bar = BarNumsContinuous(1)
                            DevLthParams.BarNum = Bar

                            DevLth = DevelopmentLth.DevLth(DevLthParams) / 12
                            BarExtLth = BarExtensionLth(dc, BarProps.Dia, SpanLth, BarLocation.Bottom) / 12

                            ' Two cut-off points are required here because both TCOs(0) and
                            ' TCOs(1) are read.
                            If TCOs.Count > 1 Then
                                BarLth = TCOs(1) - TCOs(0) + (DevLth * 2)
                            Else
                                BarLth = "N.A."
                            End If

                            Key = "Bot_MS_E"

                        End If
                    End If
                End If


                ' Runs for every bridge length and always after the Row1 = 1, Col1 = 1 pass, so
                ' its spacing, LapA_Bot values and Bot_LapA entry are the ones that remain.
                If Row1 = 1 And Col1 = 2 Then
                    Bar = BarNumsEpoxy(0)
                    DevLthParams.BarNum = Bar

                    BarNum = CStr(Bar)

                    BarProps = GetBarProps(Bar)

                    BarSpcg = 10
                    DevLthParams.BarSpcg = BarSpcg

                    Dc = SlabDepth - 1.5 - BarProps.Dia / 2
                    DevLth = DevelopmentLth.DevLth(DevLthParams) / 12
                    Ast = BarProps.Area * 2
                    PhiMn = GetPhiMn(18.9996, Dc, Ast, 4, 60)

                    ' A target moment of 0 is passed here, and the result is not used further in
                    ' this block.
                    TCOs = LocateTCOs(xCoords, Mu, 0)
                    BarExtLth = BarExtensionLth(Dc, BarProps.Dia, SpanLth, BarLocation.Bottom) / 12

                    ' The mid-span D bar length is 1.1 ld, measured from the start of the plot
                    ' series, and the moment is read at that same distance.
                    xMu = DevLth * 1.1
                    BarLth = xMu
                    Key = "Bot_MS_D"
                    Mu_Mu = Mux(xCoords, Mu, xMu)

                    ' When the moment is under 1, Ratio holds PhiMn itself, so the class test
                    ' below compares PhiMn with 2.
                    If Mu_Mu < 1 Then
                        Ratio = PhiMn
                    Else
                        Ratio = Math.Abs(PhiMn / Mu_Mu)
                    End If

                    If Ratio < 2 Then
                        LapLth_New = DevLth * 1.3
                        LapClass = "B"
                    Else
                        LapLth_New = DevLth
                        LapClass = "A"
                    End If

                    Dim Sheet = Tab.IntrmdResults

                    ' Unlike the Bot_ES_D write, this one also stores Ast.
                    With Sheet.Range("LapA_Bot")
                        .Item(1, LapLthEnum.BarNum) = Bar
                        .Item(1, LapLthEnum.ld) = DevLth
                        .Item(1, LapLthEnum.PhiMn) = PhiMn
                        .Item(1, LapLthEnum.Bars) = BarNum
                        .Item(1, LapLthEnum.Ast) = Ast
                        .Item(1, LapLthEnum.xMu) = xMu
                        .Item(1, LapLthEnum.Mu) = Mu_Mu
                        .Item(1, LapLthEnum.MnToMuRatio) = Ratio
                        .Item(1, LapLthEnum.LapClass) = LapClass
                        .Item(1, LapLthEnum.LapLth) = LapLth_New
                    End With

                    LapKey = "Bot_LapA"
                    LapLths(LapKey) = LapLth_New

                End If

                ' Key and BarLth are set by exactly one branch in each pass, and the Row1 = 1,
                ' Col1 = 2 pass gets them from the Bot_MS_D block.
                BarLths(Key) = BarLth

            Next
        Next

    End Sub

End Class

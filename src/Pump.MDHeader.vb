#Region "Option Statements"
Option Explicit On
Option Strict On
#End Region

Imports DevExpress.Data.Async.Helpers
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraTreeList
Imports System.Web.UI.WebControls.Expressions
Imports System.Web.UI.WebControls
Imports DevExpress.Data.Extensions.QueryableExtender
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraVerticalGrid.Events
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.CodeParser
Imports System.CodeDom
Imports System.Drawing.Imaging
Imports System.IO.MemoryStream

Partial Friend Class Pump

#Region "LoadGrid"
    ''' <summary>
    ''' Writes the header caption for one pump parameter into LocalGrid and moves GridCol past the
    ''' columns it adds. On entry GridCol is the last column already used. On return it is the last
    ''' column this call captioned, so the caller can chain calls for several parameters. ParamNum
    ''' is only read. Depending on the mode checks below, one parameter can add zero, one or several
    ''' columns.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As c1.Win.c1flexgrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)

        ' With Resume Next, any failing grid call is skipped and the following lines still run,
        ' for example a column index past the grid's column count. GridCol keeps advancing even
        ' when a caption or width could not be written.
        On Error Resume Next

        ' Text writes into the cell at the grid's current Row and Col. This method sets only Col,
        ' so the caller must already have the header row selected.
        With LocalGrid


            ' The order of the cases has no effect on column order. Columns appear in the order
            ' the caller passes parameter numbers. A number with no matching case adds nothing and
            ' leaves GridCol unchanged.
            Select Case ParamNum
                ' Each case follows one pattern: set a width on the column GridCol points at,
                ' advance GridCol, move Col, write the caption and center the column, then repeat
                ' for any further captions. Because each width lags one column behind its caption,
                ' the last column a call captions is sized by the first set_ColWidth of the next
                ' call, and the last column of the whole chain gets no width from this method.
                ' Example: entering with GridCol = 2, width 1800 goes to column 2, "Pump Type" to
                ' column 3, and GridCol returns as 3.
                Case 102
                    ' The first width in each case is set before GridCol advances. It lands on the
                    ' column GridCol pointed at on entry, which the previous call captioned, and
                    ' not on the caption written just after. Example: entering with GridCol = 3,
                    ' width 1800 goes to column 3 and "Pump Type" goes to column 4.
                    .set_ColWidth(GridCol, 1800)
                    ' The increment is applied to the caller's own variable through ByRef, which
                    ' lets the next call start exactly where this one stopped; passing an
                    ' expression such as GridCol + 0 would discard the new index.
                    GridCol = GridCol + 1
                    ' Col has to be moved before Text is assigned, or the caption would overwrite
                    ' the previous column's header.
                    .Col = GridCol
                    ' The caption joins two parts with vbCrLf, a carriage return and line feed, so
                    ' the header cell holds two lines of text. Row height and wrapping are grid
                    ' settings this method does not touch, so they decide whether both lines show.
                    .Text = "Pump" & vbCrLf & "Type"
                    ' set_ColAlignment is the setter of the indexed ColAlignment property, the
                    ' same as assigning .ColAlignment(GridCol). It applies to the whole column, so
                    ' data cells later filled below this header are centered horizontally and
                    ' vertically as well, not just the caption.
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Same one-column pattern as 102. Entering with GridCol = 7, width 1900 sizes
                ' column 7, "Pump Category" goes to column 8, and GridCol returns as 8.
                Case 184
                    .set_ColWidth(GridCol, 1900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump" & vbCrLf & "Category"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Two columns from one parameter. Entering with GridCol = 5, width 1800 sizes
                ' column 5, the suction caption goes to column 6, the discharge caption to column
                ' 7, and GridCol returns as 7. Column 6 keeps whatever width it had before this
                ' call, and column 7 is sized by the next call's first width.
                Case 185
                    .set_ColWidth(GridCol, 1800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Interstage Bleed" & vbCrLf & "Link, Suction"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' No width is set between these two captions, so this case sets no width on
                    ' the suction link column.
                    GridCol = GridCol + 1
                    ' Col is moved a second time so the discharge caption gets its own cell
                    ' instead of overwriting the suction caption written just above.
                    .Col = GridCol
                    .Text = "Interstage Bleed" & vbCrLf & "Link, Discharge"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 186
                    ' Five captions with a single width. Entering with GridCol = 4, the captions
                    ' fill columns 5 to 9 and GridCol returns as 9. Width 3000 applies only to
                    ' column 4, and columns 5 to 8 get no width here.
                    .set_ColWidth(GridCol, 3000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Acceleration Head" & vbCrLf & "Pump Type"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Acceleration Head" & vbCrLf & "Pump Type Constant (C)"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Acceleration Head" & vbCrLf & "Fluid Type"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Acceleration Head" & vbCrLf & "Fluid Type Constant (K)"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' This fifth caption is the column GridCol points at on return, so
                    ' "Acceleration Head Pump Speed (rpm)" is the column the next parameter's
                    ' first width will size.
                    .Text = "Acceleration Head" & vbCrLf & "Pump Speed (rpm)"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Entering with GridCol = 3 outside settling mode, width 900 sizes column 3, "Flow
                ' Rate" goes to column 4, width 1200 sizes column 4, "Flow Rate Units" goes to
                ' column 5, and GridCol returns as 5. In settling mode the block below adds width
                ' 1200 on column 5 and "Flow Type" on column 6, returning 6.
                Case 105
                    .set_ColWidth(GridCol, 900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow" & vbCrLf & "Rate"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' From the second column on, each width is set while GridCol still points at
                    ' the column just captioned. Here 1200 goes to "Flow Rate", not to "Flow Rate
                    ' Units".
                    .set_ColWidth(GridCol, 1200)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow" & vbCrLf & "Rate Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' In settling slurry mode a third "Flow Type" column follows the units, so
                    ' this parameter spans two or three columns. Anything that reads these columns
                    ' by position has to make the same SlurryMode() test.
                    If (slurrymodeEnum.slurrymodeSettling = SlurryMode()) Then
                        ' This 1200 sizes "Flow Rate Units", the column GridCol still points at,
                        ' so the units column gets a width from this call only in settling mode;
                        ' outside it, the next call's first width sizes it.
                        .set_ColWidth(GridCol, 1200)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        ' Parameter 152 writes a caption with the same text in settling mode, so a
                        ' header built from both parameters has two "Flow Type" columns that can
                        ' only be told apart by position.
                        .Text = "Flow" & vbCrLf & "Type"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                Case 196
                    ' Ten columns. Entering with GridCol = 10, the captions fill columns 11 to 20
                    ' and GridCol returns as 20.
                    .set_ColWidth(GridCol, 1200)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow Rate" & vbCrLf & "Type"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' This 1100 sizes "Flow Rate Type", the column captioned just above, not
                    ' "Number of Heads". The same one-column lag holds down the whole case: 1200
                    ' sizes "Number of Heads", 1100 "Operating Speed", 800 "Operating Speed
                    ' Units", and the last 900 sizes "Rod Length", leaving "Rod Length Units" for
                    ' the next call.
                    .set_ColWidth(GridCol, 1100)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Number of" & vbCrLf & "Heads"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1200)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Operating" & vbCrLf & "Speed"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1100)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Operating" & vbCrLf & "Speed Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' "Bore" and "Stroke" have no vbCrLf, so these headers are single-line while
                    ' their units columns use two lines.
                    .Text = "Bore"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Bore" & vbCrLf & "Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Stroke"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Stroke" & vbCrLf & "Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rod" & vbCrLf & "Length"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rod Length" & vbCrLf & "Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' One column. Entering with GridCol = 20, as 196 leaves it in the example above,
                ' width 1500 sizes "Rod Length Units" in column 20, "Current Configuration" goes
                ' to column 21, and GridCol returns as 21.
                Case 103
                    .set_ColWidth(GridCol, 1500)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Current" & vbCrLf & "Configuration"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Four columns, a name and a units column for each of two variables. Entering with
                ' GridCol = 8, the captions fill columns 9 to 12 and GridCol returns as 12, while
                ' widths 1200, 800, 800 and 800 go to columns 8 to 11.
                Case 118
                    'IVName
                    .set_ColWidth(GridCol, 1200)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Independent" & vbCrLf & "Variable"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Ind. Variable" & vbCrLf & "Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    'DVName
                    .set_ColWidth(GridCol, 800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' Alignment is set per column, so setting it before the caption gives the same
                    ' result as in the other blocks.
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' The caption still lands in the new column because Col was moved just above;
                    ' only the alignment call comes ahead of it.
                    .Text = "Dependent" & vbCrLf & "Variable"
                    .set_ColWidth(GridCol, 800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Dep. Variable" & vbCrLf & "Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Value then units. Width 1000 sizes the entry column, 1100 sizes "Reference
                ' Density", and "Reference Density Units" waits for the next call.
                Case 114
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Density"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1100)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Density Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Four columns, two value-and-units pairs. Entering with GridCol = 6, the captions
                ' fill columns 7 to 10, widths 1400, 1400, 1400 and 1700 go to columns 6 to 9, and
                ' GridCol returns as 10.
                Case 197
                    .set_ColWidth(GridCol, 1400)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Inlet Pressure"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1400)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Inlet Pressure Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1400)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Inlet Temperature"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' This 1700 sizes "Reference Inlet Temperature", the caption just written,
                    ' rather than the longer units caption that follows it.
                    .set_ColWidth(GridCol, 1700)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Inlet Temperature Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                ' Five constants, a to e, left to right at width 1000 each. Entering with GridCol
                ' = 12, the captions fill columns 13 to 17 and GridCol returns as 17. Cases 120
                ' and 121 use the same layout, so in all three constant a sits one column past the
                ' entry GridCol and constant e five past it.
                Case 119
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbCrLf & "Constant a"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbCrLf & "Constant b"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbCrLf & "Constant c"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbCrLf & "Constant d"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbCrLf & "Constant e"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                ' Same five-column layout as 119. When 119 is passed just before, this case's
                ' first width of 1000 is what sizes "Pump Curve Constant e".
                Case 120
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbCrLf & "Constant a"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbCrLf & "Constant b"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbCrLf & "Constant c"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbCrLf & "Constant d"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbCrLf & "Constant e"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Also five columns at width 1000. Entering with GridCol = 22, the captions fill
                ' columns 23 to 27 and GridCol returns as 27.
                Case 121
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbCrLf & "Constant a"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbCrLf & "Constant b"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbCrLf & "Constant c"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbCrLf & "Constant d"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbCrLf & "Constant e"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' One column. Entering with GridCol = 27, as 121 leaves it in the example above,
                ' width 1600 sizes "Efficiency/Power Curve Constant e" and the exponent caption
                ' goes to column 28.
                Case 122
                    .set_ColWidth(GridCol, 1600)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Speed" & vbCrLf & "Affinity Exponent"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Value then units, with the units caption directly right of the value. Width 1000
                ' sizes the entry column, then 1000 sizes "Runout Flow Rate".
                Case 123
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Runout Flow" & vbCrLf & "Rate"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Runout Flow" & vbCrLf & "Rate Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' One single-line caption. Its 700 is the smallest width in the method and, like
                ' every first width, sizes the column before "Speed".
                Case 106
                    .set_ColWidth(GridCol, 700)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Speed"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Outside settling mode, entering with GridCol = 9, widths 1100, 850 and 850 go to
                ' columns 9 to 11, the captions "Control Value", "Control Value Units" and
                ' "Control Type" fill 10 to 12, and GridCol returns as 12. In settling mode "Flow
                ' Type" takes column 12, "Control Type" moves to 13, and the return is 13.
                Case 152
                    .set_ColWidth(GridCol, 1100)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control" & vbCrLf & "Value"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 850)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control" & vbCrLf & "Value Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' In settling mode "Flow Type" sits between "Control Value Units" and "Control
                    ' Type", so "Control Type" moves one column to the right. Code that finds it
                    ' by position has to allow for that shift.
                    If (slurrymodeEnum.slurrymodeSettling = SlurryMode()) Then
                        ' In settling mode this 850 sizes "Control Value Units", which otherwise
                        ' gets its width from the unconditional call below.
                        .set_ColWidth(GridCol, 850)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Flow" & vbCrLf & "Type"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                    ' This width lands on "Flow Type" in settling mode and on "Control Value
                    ' Units" otherwise.
                    .set_ColWidth(GridCol, 850)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control" & vbCrLf & "Type"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' One column. Entering with GridCol = 12, as 152 leaves it outside settling mode,
                ' width 900 sizes "Control Type" and the caption goes to column 13.
                Case 107
                    .set_ColWidth(GridCol, 900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control When" & vbCrLf & "Exceeded Only"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Value then units. Width 1000 sizes the entry column and 1100 sizes "Heat Added
                ' To Fluid".
                Case 110
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Heat Added" & vbCrLf & "To Fluid"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1100)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Heat Added" & vbCrLf & "Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 108
                    .set_ColWidth(GridCol, 1500)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Viscosity" & vbCrLf & "Correction"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 112
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Shaft" & vbCrLf & "Size"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' This 1800 sizes "Shaft Size", the column just captioned, while "Shaft Size
                    ' Units" is left for the next call.
                    .set_ColWidth(GridCol, 1800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Shaft" & vbCrLf & "Size Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Three columns: maximum diameter, minimum diameter, then one units column shared
                ' by both. Entering with GridCol = 4, the captions fill columns 5 to 7, widths
                ' 1000, 1000 and 1300 go to columns 4 to 6, and GridCol returns as 7.
                Case 113
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Max Impeller" & vbCrLf & "Diameter"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Min Impeller" & vbCrLf & "Diameter"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1300)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Max/Min Impeller" & vbCrLf & "Diameter Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Three columns. Entering with GridCol = 7, "Current Seal Drag", "Seal Drag" and
                ' "Seal Drag Units" fill columns 8 to 10, widths 1200, 800 and 800 go to columns 7
                ' to 9, and GridCol returns as 10.
                Case 111
                    .set_ColWidth(GridCol, 1200)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Current" & vbCrLf & "Seal Drag"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Seal" & vbCrLf & "Drag"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Seal Drag" & vbCrLf & "Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Value then units. Width 850 sizes "NPSH Ref. Elevation", so the abbreviated
                ' units caption is sized by the next call.
                Case 127
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Ref." & vbCrLf & "Elevation"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 850)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Ref." & vbCrLf & "Elev. Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Parameters 140, 141, 115, 116 and 117 each add one column just as 102 does,
                ' differing only in caption and in the width given to the column before their own.
                Case 140
                    .set_ColWidth(GridCol, 1000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Number Of" & vbCrLf & "Pumps"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 141
                    .set_ColWidth(GridCol, 950)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Impeller" & vbCrLf & "Ratio"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 115
                    .set_ColWidth(GridCol, 1150)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbCrLf & "Level"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 116
                    .set_ColWidth(GridCol, 950)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump" & vbCrLf & "List"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 117
                    .set_ColWidth(GridCol, 1450)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Design" & vbCrLf & "Requirements"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 142
                    ' Each transient parameter from here through 147 adds its column only when
                    ' ShowTransientFeatures() is True. Otherwise it adds nothing and GridCol is
                    ' returned unchanged, so the columns after it shift left by one.
                    If ShowTransientFeatures() = True Then
                        ' Entering with GridCol = 15: when ShowTransientFeatures() is True, width
                        ' 1450 sizes column 15, "First Transient Data Exists" goes to column 16,
                        ' and 16 is returned. When it is False nothing is written and 15 comes
                        ' back, so the next parameter's first width sizes column 15 instead.
                        .set_ColWidth(GridCol, 1450)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First Transient" & vbCrLf & "Data Exists"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                ' ShowTransientFeatures() is called afresh in each of these cases, so each
                ' transient column depends on that function's result at the moment its own case
                ' runs.
                Case 143
                    If ShowTransientFeatures() = True Then
                        .set_ColWidth(GridCol, 1450)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second Transient" & vbCrLf & "Data Exists"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                Case 148
                    If ShowTransientFeatures() = True Then
                        .set_ColWidth(GridCol, 1100)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First" & vbCrLf & "Event"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                Case 149
                    If ShowTransientFeatures() = True Then
                        .set_ColWidth(GridCol, 1100)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second" & vbCrLf & "Event"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                ' Cases 144 to 147 keep the same guarded one-column form, so a header built with
                ' transient features off carries none of the columns from 142 through 149.
                Case 144
                    If ShowTransientFeatures() = True Then
                        .set_ColWidth(GridCol, 1500)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Absolute" & vbCrLf & "Transient Data"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                Case 145
                    If ShowTransientFeatures() = True Then
                        .set_ColWidth(GridCol, 1200)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Special Condition"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                Case 146
                    If ShowTransientFeatures() = True Then
                        .set_ColWidth(GridCol, 1300)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Repeat" & vbCrLf & "Transient"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                Case 147
                    If ShowTransientFeatures() = True Then
                        .set_ColWidth(GridCol, 1300)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Start"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                ' Value then units. Width 1150 sizes the entry column and 850 sizes "Nominal
                ' Efficiency".
                Case 128
                    .set_ColWidth(GridCol, 1150)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Nominal" & vbCrLf & "Efficiency"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 850)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Nominal" & vbCrLf & "Eff. Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Value then units. Width 1250 sizes the entry column and 1150 sizes "Nominal
                ' NPSH".
                Case 129
                    .set_ColWidth(GridCol, 1250)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Nominal" & vbCrLf & "NPSH"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1150)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Nominal" & vbCrLf & "NPSH Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 150
                    .set_ColWidth(GridCol, 1050)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Check" & vbCrLf & "Valve"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Without heat transfer, entering with GridCol = 30, widths 1500, 1500, 1300 and
                ' 1100 go to columns 30 to 33, the captions fill 31 to 34, and GridCol returns as
                ' 34. With heat transfer, widths 1750 and 1750 then go to columns 34 and 35, the
                ' temperature captions fill 35 and 36, and GridCol returns as 36.
                Case 156
                    .set_ColWidth(GridCol, 1500)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Submerged Pump" & vbCrLf & "Pressure"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1500)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Submerged Pump" & vbCrLf & "Pressure Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1300)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Submerged Pump" & vbCrLf & "Depth"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1100)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Submerged Pump" & vbCrLf & "Depth Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' When heat transfer is modelled, two temperature columns follow the depth
                    ' units, so this parameter spans four or six columns.
                    If IsHeatTransferModeled() = True Then
                        ' This width lands on "Submerged Pump Depth Units".
                        .set_ColWidth(GridCol, 1750)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Submerged Pump" & vbCrLf & "Temperature"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                        ' This 1750 sizes "Submerged Pump Temperature", leaving the temperature
                        ' units column for the next call.
                        .set_ColWidth(GridCol, 1750)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Submerged Pump" & vbCrLf & "Temperature Units"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                ' Like 189, 161, 162, 188, 164 and 169, this case adds its column without checking
                ' ShowTransientFeatures(), so the column is present whatever that function
                ' returns.
                Case 165
                    .set_ColWidth(GridCol, 1800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Backwards Rotation" & vbCrLf & "Allowed"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 189
                    'TransientType
                    .set_ColWidth(GridCol, 1050)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient" & vbCrLf & "Type"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Value then units. Width 1300 sizes the entry column and 1500 sizes "Rotating
                ' Inertia".
                Case 161
                    .set_ColWidth(GridCol, 1300)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rotating" & vbCrLf & "Inertia"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1500)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rotating" & vbCrLf & "Inertia Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 162
                    .set_ColWidth(GridCol, 900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbCrLf & "Speed"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 188
                    .set_ColWidth(GridCol, 2000)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Performance Curve" & vbCrLf & "In Simulation"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Three columns. Entering with GridCol = 17, widths 1100, 1500 and 1300 go to
                ' columns 17 to 19, the captions fill 18 to 20, and GridCol returns as 20.
                Case 164
                    .set_ColWidth(GridCol, 1100)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Four Quad" & vbCrLf & "Data Source"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1500)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Number Four Quad" & vbCrLf & "Increments"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1300)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Angle" & vbCrLf & "Definition"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' One column. With 164 passed just before, width 2200 sizes "Angle Definition".
                Case 169
                    .set_ColWidth(GridCol, 2200)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Four Quad Dimensional" & vbCrLf & "Reference Point"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 154
                    ' When GlobalDeclarations.SSLEnabled is True this parameter spans four
                    ' columns. Otherwise it is only "De-Rate Method", so every later column shifts
                    ' by three between the two settings. The width on the preceding column also
                    ' differs, 1360 against 900.
                    If GlobalDeclarations.SSLEnabled Then
                        ' Entering with GridCol = 10 and SSLEnabled True, widths 1360, 1100, 1500
                        ' and 900 go to columns 10 to 13, the captions fill 11 to 14, and GridCol
                        ' returns as 14. With it False, the Else branch sets width 900 on column
                        ' 10, writes "De-Rate Method" to 11, and returns 11.
                        .set_ColWidth(GridCol, 1360)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "De-Rate" & vbCrLf & "Method"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                        .set_ColWidth(GridCol, 1100)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Impeller" & vbCrLf & "Size"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                        .set_ColWidth(GridCol, 1500)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Impeller" & vbCrLf & "Size Units"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                        .set_ColWidth(GridCol, 900)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Percent" & vbCrLf & "Fines"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    Else
                        ' Either branch puts "De-Rate Method" at the entry GridCol plus one, so
                        ' only the columns after it move with SSLEnabled.
                        .set_ColWidth(GridCol, 900)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "De-Rate" & vbCrLf & "Method"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                Case 166
                    ' This parameter, 167, 168 and 155 each add a column only when
                    ' GlobalDeclarations.SSLEnabled is True. Otherwise nothing is added and
                    ' GridCol is unchanged.
                    If GlobalDeclarations.SSLEnabled Then
                        .set_ColWidth(GridCol, 900)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "User CH"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                ' This case and 168 follow 166 exactly, so with SSLEnabled True and all three
                ' passed in order they fill three consecutive single-line columns: User CH, User
                ' CQ, User CE.
                Case 167
                    If GlobalDeclarations.SSLEnabled Then
                        .set_ColWidth(GridCol, 900)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "User CQ"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                Case 168
                    If GlobalDeclarations.SSLEnabled Then
                        .set_ColWidth(GridCol, 900)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "User CE"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                ' Unlike 154, which always adds at least "De-Rate Method", this case adds nothing
                ' when SSLEnabled is False. With it False, 154 contributes one column and 166,
                ' 167, 168 and 155 none, so "De-Rate Method" is all that remains of that group.
                Case 155
                    If GlobalDeclarations.SSLEnabled Then
                        .set_ColWidth(GridCol, 1220)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Efficiency" & vbCrLf & "De-Rating"
                        .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                ' One column, added whatever the SSL and transient settings are.
                Case 182
                    'MinimumSpeed
                    .set_ColWidth(GridCol, 900)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Mimimum" & vbCrLf & "Speed"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                Case 183
                    'CommonPipingGroupName
                    .set_ColWidth(GridCol, 1800)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Common Piping" & vbCrLf & "Group Name"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Three columns. Entering with GridCol = 40, width 930 sizes column 40, 850 sizes
                ' "POR Source" at 41, 850 sizes "POR Lower" at 42, the captions fill 41 to 43, and
                ' GridCol returns as 43.
                Case 173
                    'PowerOperatingRange
                    .set_ColWidth(GridCol, 930)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "POR" & vbCrLf & "Source"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 850)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "POR" & vbCrLf & "Lower"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 850)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "POR" & vbCrLf & "Upper"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                ' Five columns: the flow units first, then the lower and upper limits each at 100%
                ' and at minimum. Entering with GridCol = 43, as 173 leaves it, width 950 sizes
                ' "POR Upper", the captions fill 44 to 48, and GridCol returns as 48.
                Case 176
                    ' AbsOperatingRange
                    .set_ColWidth(GridCol, 950)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR" & vbCrLf & "Flow Units"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    ' This 1050 sizes "AOR Flow Units" rather than "AOR Lower at 100%". The
                    ' alternating 850 and 1050 below likewise fall on the caption before each,
                    ' ending with 850 on "AOR Upper at 100%", so "AOR Upper at Min" gets no width
                    ' from this call.
                    .set_ColWidth(GridCol, 1050)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR Lower" & vbCrLf & "at 100%"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 850)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR Lower" & vbCrLf & "at Min"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 1050)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR Upper" & vbCrLf & "at 100%"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .set_ColWidth(GridCol, 850)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR Upper" & vbCrLf & "at Min"
                    .set_ColAlignment(GridCol, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
            End Select


        End With
    End Sub

#End Region

End Class

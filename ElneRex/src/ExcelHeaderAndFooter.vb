Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Public Class ExcelHeaderAndFooter
    Private Shared mDialogResult As DialogResult
    Private Shared mUseCurrentMargins As Boolean
    Private Shared mScaleHeaderFooter As Boolean
    ''' <summary>
    ''' Create only one instance. Each instance adds another Click handler, and each handler opens
    ''' its own dialog.
    ''' </summary>
    Public Sub New()
        ProgramDeclarations.XL = Globals.ThisAddIn.Application 'Needed for when forms call this namespace
        AddHandler Globals.Ribbons.Ribbon1.btnInsertHeader.Click, AddressOf btnInsertHeader_Click
    End Sub

    Private Sub btnInsertHeader_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim frmFormat As New frmFormatHeadersDialog
        Call frmFormat.ShowDialog()
    End Sub

    ''' <summary>
    ''' Serialized inside ConfigSettings. The date fields are strings, so a date is kept as text
    ''' formatted at the moment it is assigned.
    ''' </summary>
    <Serializable()>
    Public Class HeaderInfo
        Public Sub New()
            mColorMaker = Nothing
            mColorChecker = Nothing
            mColorBackchecker = Nothing
            'I'm setting a few defaults to avoid problems in older config files
            mColorMaker = Color.Black
            mColorChecker = Color.Black
            mColorBackchecker = Color.Black
            mMaker = ""
            mChecker = ""
            mBackchecker = ""
            ' Assigning a Date to a String field converts it using the current culture.
            mDateMade = Date.Today
            mDateChecked = Date.Today
            mDateBackchecked = Date.Today
            mJobName1 = ""
            mJobName2 = ""
            mJobNumber = ""
        End Sub
        Private mMaker, mChecker, mBackchecker, mDateMade, mDateChecked, mDateBackchecked, mJobNumber As String
        Private mJobName1, mJobName2 As String
        Private mColorMaker, mColorChecker, mColorBackchecker As Color
        Public Property Maker As String
            Get
                Return mMaker
            End Get
            Set(value As String)
                mMaker = value
            End Set
        End Property
        Public Property Checker As String
            Get
                Return mChecker
            End Get
            Set(value As String)
                mChecker = value
            End Set
        End Property
        Public Property Backchecker As String
            Get
                Return mBackchecker
            End Get
            Set(value As String)
                mBackchecker = value
            End Set
        End Property
        Public Property DateMade As String
            Get
                Return mDateMade
            End Get
            Set(value As String)
                ' A value is stored only when the field already holds one, so a date read back as
                ' Nothing stays Nothing. An empty string still accepts new values.
                If mDateMade Is Nothing Then Exit Property
                mDateMade = value
            End Set
        End Property
        Public Property DateChecked As String
            Get
                Return mDateChecked
            End Get
            Set(value As String)
                If mDateChecked Is Nothing Then Exit Property
                mDateChecked = value
            End Set
        End Property
        Public Property DateBackchecked As String
            Get
                Return mDateBackchecked
            End Get
            Set(value As String)
                If mDateBackchecked Is Nothing Then Exit Property
                mDateBackchecked = value
            End Set
        End Property
        Public Property JobName1 As String
            Get
                Return mJobName1
            End Get
            Set(value As String)
                mJobName1 = value
            End Set
        End Property
        Public Property JobName2 As String
            Get
                Return mJobName2
            End Get
            Set(value As String)
                mJobName2 = value
            End Set
        End Property
        Public Property JobNumber As String
            Get
                Return mJobNumber
            End Get
            Set(value As String)
                mJobNumber = value
            End Set
        End Property
        Public Property ColorMaker As Color
            Get
                Return mColorMaker
            End Get
            Set(value As Color)
                mColorMaker = value
            End Set
        End Property
        Public Property ColorChecker As Color
            Get
                Return mColorChecker
            End Get
            Set(value As Color)
                mColorChecker = value
            End Set
        End Property
        Public Property ColorBackchecker As Color
            Get
                Return mColorBackchecker
            End Get
            Set(value As Color)
                mColorBackchecker = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Copies the saved header into a new HeaderInfo, so blanking dates below leaves the stored
    ''' settings untouched.
    ''' </summary>
    Public Shared Sub FormatHeaderAndFooter(WorkSheet As Excel.Worksheet)
        Dim HeaderStuff As New ExcelHeaderAndFooter.HeaderInfo
        Dim FileName As String = "EVTAZO Logo.bmp"
        Dim ImageGif As Bitmap = My.Resources.EVTAZO_Logo

        ' Every call rewrites the logo to this same temp path.
        FileName = Path.Combine(Path.GetTempPath(), "EVTAZO Logo.bmp")

        ImageGif.Save(FileName)
        ImageGif.Dispose()

        With WorkSheet
            'should be using a class for the users specified header information
            With Globals.ThisAddIn.ConfigSettings.ExcelMakerCheckerHeader
                HeaderStuff.JobName1 = .JobName1
                HeaderStuff.JobName2 = .JobName2
                HeaderStuff.JobNumber = .JobNumber
                HeaderStuff.Maker = .Maker
                HeaderStuff.Checker = .Checker
                HeaderStuff.Backchecker = .Backchecker
                HeaderStuff.DateMade = .DateMade
                HeaderStuff.DateChecked = .DateChecked
                HeaderStuff.DateBackchecked = .DateBackchecked
                HeaderStuff.ColorMaker = .ColorMaker
                HeaderStuff.ColorChecker = .ColorChecker
                HeaderStuff.ColorBackchecker = .ColorBackchecker
            End With

            ' 3-12-13: Add code to blank out any empty date so it doesn't default to 00:00:00 AM when displayed
            With HeaderStuff
                ' A date is shown only beside a name. Blanking it here changes only the copy.
                If .Maker = "" Then .DateMade = ""
                If .Checker = "" Then .DateChecked = ""
                If .Backchecker = "" Then .DateBackchecked = ""
            End With

            'Set the maker-checker-back info
            FormatLeftHeader(WorkSheet, HeaderStuff)

            'Create the handle to Excel
            ProgramDeclarations.XL = Globals.ThisAddIn.Application

            'This must be turned to true before the end of this Sub.
            ProgramDeclarations.XL.PrintCommunication = False
            'Insert Logo Into Header Picture
            .PageSetup.RightHeaderPicture.Filename = FileName
            ' With the aspect ratio locked, only the width needs setting; the height follows the
            ' logo's proportions.
            .PageSetup.RightHeaderPicture.LockAspectRatio = MsoTriState.msoTrue
            .PageSetup.RightHeaderPicture.Width = 120
            ' &G makes the section display its picture; without it the assigned file is not shown.
            .PageSetup.RightHeader = "&G"

            ' Margins are converted at 72 points per inch: 0.5 in gives 36 points and 1.1 in gives
            ' 79.2 points.
            If mUseCurrentMargins = False Then
                .PageSetup.LeftMargin = ProgramDeclarations.XL.InchesToPoints(0.5)
                .PageSetup.RightMargin = ProgramDeclarations.XL.InchesToPoints(0.25)
                .PageSetup.TopMargin = ProgramDeclarations.XL.InchesToPoints(1.1)
                .PageSetup.BottomMargin = ProgramDeclarations.XL.InchesToPoints(0.4)
                .PageSetup.HeaderMargin = ProgramDeclarations.XL.InchesToPoints(0.25)
                .PageSetup.FooterMargin = ProgramDeclarations.XL.InchesToPoints(0.2)
            End If

            ' Footer codes: Calibri, 8 point, then &Z folder path, &F file name and &A sheet name,
            ' e.g. C:\Jobs\Pier.xlsx-Sheet1.
            .PageSetup.LeftFooter = "&""Calibri""&8&Z&F-&A"

            If mScaleHeaderFooter Then
                .PageSetup.ScaleWithDocHeaderFooter = True
            Else
                .PageSetup.ScaleWithDocHeaderFooter = False
            End If

            'MUST BE DONE: turn print communication back on
            ProgramDeclarations.XL.PrintCommunication = True

        End With


    End Sub

    ''' <summary>
    ''' Writes the maker-checker image to a fixed temp file, assigns it to the left header and
    ''' deletes it. Every call reuses the same path.
    ''' </summary>
    Public Shared Sub FormatLeftHeader(WorkSheet As Excel.Worksheet, MakerCheckerInfo As HeaderInfo)
        'Initialize variables
        Dim FileName As String = Path.Combine(Path.GetTempPath(), "Temp.bmp")
        Dim im As Bitmap = CreateHeaderImage(MakerCheckerInfo)
        'The save won't work unless we clone it first.
        Dim srcClone As Bitmap = DirectCast(im.Clone, Bitmap)
        im.Dispose()
        srcClone.Save(FileName)
        srcClone.Dispose()
        With WorkSheet
            .PageSetup.LeftHeaderPicture.Filename = FileName
            .PageSetup.LeftHeader = "&G"
        End With

        'Delete this temp file.
        File.Delete(FileName)
    End Sub


    ''' <summary>
    ''' Writes the dialog's values straight into the stored HeaderInfo, so the blanking below also
    ''' changes the saved settings. The properties are set one by one, so the header is assigned
    ''' back afterwards to raise InputChanged (the settings are saved). The user then picks sheets,
    ''' and the result goes to DialogResult.
    ''' </summary>
    Public Shared Sub FindAndUpdate()
        'Populate the active worksheet list

        'Initialize variables
        Dim HeaderList As HeaderInfo
        ' The format dialog must be the active form. If no form is active this is Nothing, and
        ' reading its controls fails.
        Dim Frm As frmFormatHeadersDialog = frmFormatHeadersDialog.ActiveForm

        HeaderList = Globals.ThisAddIn.ConfigSettings.ExcelMakerCheckerHeader
        'Save current Headers and Footers
        '3-14-11: Code streamlined and turned into a With loop
        With Frm
            HeaderList.JobName1 = .txtJobName1.Text
            HeaderList.JobName2 = .txtJobName2.Text
            HeaderList.JobNumber = .txtJobNumber.Text
            HeaderList.Maker = .txtMaker.Text
            HeaderList.Checker = .txtChecker.Text
            HeaderList.Backchecker = .txtBackchecker.Text
            ' The time part is zero, so the string conversion holds only the date.
            HeaderList.DateMade = .dtpDateMade.Value.Date
            HeaderList.DateChecked = .dtpDateChecked.Value.Date
            HeaderList.DateBackchecked = .dtpDateBackchecked.Value.Date
            HeaderList.ColorMaker = .picColorMaker.BackColor
            HeaderList.ColorChecker = .picColorChecker.BackColor
            HeaderList.ColorBackchecker = .picColorBackchecker.BackColor
        End With


        ' 3-12-13: Add code to blank out any empty date so it doesn't default to 00:00:00 AM when displayed

        With HeaderList
            If .Maker = "" Then .DateMade = ""
            If .Checker = "" Then .DateChecked = ""
            If .Backchecker = "" Then .DateBackchecked = ""
        End With
        Globals.ThisAddIn.ConfigSettings.ExcelMakerCheckerHeader = HeaderList

        Dim wBook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim frm2 As New frmUpdateHeadersDialog

        With frm2.lstActiveWorksheets
            .Items.Clear()
            ' Only worksheets are listed; chart sheets are not in this collection.
            For Each WS As Excel.Worksheet In wBook.Worksheets
                .Items.Add(WS.Name)
            Next
            .SelectedItem = wBook.ActiveSheet.Name
        End With

        With frm2
            .txtActiveWorkbook.Text = wBook.Name

            .ShowDialog()

            ' Any result other than Cancel is recorded as OK.
            If .DialogResult = DialogResult.Cancel Then mDialogResult = DialogResult.Cancel Else mDialogResult = DialogResult.OK
        End With
    End Sub
    '****************************************
    ' This function creates the image that we need to place at the top of each page I print.
    'Moved this sub from the main module into this Class, ExcelHeaderAndFooter.vb 3-15-11
    '****************************************
    Public Shared Function CreateHeaderImage(MakerCheckerInfo As HeaderInfo) As System.Drawing.Bitmap
        'Create all the variables needed.
        Dim DateMade As String
        Dim DateChecked As String
        Dim DateBackchecked As String
        Dim Brush As New SolidBrush(Color.Black)
        Dim font As New Font("Calibri", 8)
        Dim NewPosition As PointF

        'Load the picture "MakerChecker" into my Image class using this image as a template.
        Dim Template As Bitmap = My.Resources.MakerCheckerHeader
        Dim Image As Image = Template.Clone()
        Template.Dispose()
        Dim Graphic As Graphics = Graphics.FromImage(Image)

        ' Apply antialiasing to reduce rough edges.
        Graphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Graphic.SmoothingMode = SmoothingMode.HighQuality
        Graphic.PixelOffsetMode = PixelOffsetMode.HighQuality
        Graphic.InterpolationMode = InterpolationMode.High

        With MakerCheckerInfo
            ' 11-28-22: Add code to look at the JobName1 and JobName2 content and resize to make sure that it fits into the allotted space.
            Dim JobName1 As String = .JobName1
            Dim JobName2 As String = .JobName2
            Dim strJob As String
            Dim IDX As Integer
            'Step 1, check the length of the string in an actual display format using a routine to measure the points width of the string
            'If its shorter than our allotted width then go on. 
            Dim TextSize As SizeF = Graphic.MeasureString(.JobName1, font)
            ' A name narrower than 640 is centered on 370: a width of 200 gives x = 270.
            If TextSize.Width < 640 Then
                'Draw the job name centered on the page at 370 points
                Dim XPosition As Single = 370 - TextSize.Width / 2
                NewPosition = New PointF(XPosition, -7)
                Graphic.DrawString(.JobName1, font, Brush, NewPosition)
            Else
                'Try truncating it
                Dim arrJobName As Char() = .JobName1.ToCharArray()
                ' Adds one character at a time and stops at the first one that crosses 640. That
                ' character is kept, so the result can run slightly past 640. strJob starts as
                ' Nothing, which concatenation treats as empty.
                For IDX = 0 To .JobName1.Length - 1
                    strJob = strJob & arrJobName(IDX)
                    If Graphic.MeasureString(strJob, font).Width > 640 Then
                        Exit For
                    End If
                Next IDX
                JobName1 = strJob
                NewPosition = New PointF(55, -7)
                Graphic.DrawString(JobName1, font, Brush, NewPosition)


            End If
            TextSize = Graphic.MeasureString(.JobName2, font)
            ' The second line's limit is 370, centered on 200: a width of 100 gives x = 150.
            If TextSize.Width < 370 Then
                'Draw the job name centered on the page at 200 points
                Dim XPosition As Single = 200 - TextSize.Width / 2
                NewPosition = New PointF(XPosition, 40)
                Graphic.DrawString(.JobName2, font, Brush, NewPosition)
            Else
                'Try truncating it
                Dim arrJobName As Char() = .JobName2.ToCharArray()
                ' The reset is needed because strJob still holds the truncated first line.
                strJob = ""
                For IDX = 0 To .JobName2.Length - 1
                    strJob = strJob & arrJobName(IDX)
                    If Graphic.MeasureString(strJob, font).Width > 370 Then
                        Exit For
                    End If
                Next IDX
                JobName2 = strJob
                NewPosition = New PointF(15, 40)
                Graphic.DrawString(JobName2, font, Brush, NewPosition)

            End If

            ' The job number is neither measured nor truncated.
            NewPosition = New PointF(510, 40)
            'Job Number
            Graphic.DrawString(.JobNumber, font, Brush, NewPosition)

            'Maker name at right of maker header.  Color defined in color button.  Default is black.
            NewPosition = New PointF(240, 85)
            ' Each role uses one color for both its name and its date.
            Brush.Dispose()
            Brush = New SolidBrush(MakerCheckerInfo.ColorMaker)
            Graphic.DrawString(.Maker, font, Brush, NewPosition)

            'Checker's name at right of checker header.  Color is defined in color buttons.  Default is Color.Black
            NewPosition = New PointF(240, 135)
            Brush.Dispose()
            Brush = New SolidBrush(MakerCheckerInfo.ColorChecker)
            Graphic.DrawString(.Checker, font, Brush, NewPosition)

            'Backchekcker's name at right of backchecker header.  Color is defined in color buttons.  Default is Color.Black
            NewPosition = New PointF(240, 180)
            Brush.Dispose()
            Brush = New SolidBrush(MakerCheckerInfo.ColorBackchecker)
            Graphic.DrawString(.Backchecker, font, Brush, NewPosition)

            'Maker Date.  Color defined in color buttons.
            NewPosition = New PointF(470, 85)
            Brush.Dispose()
            Brush = New SolidBrush(MakerCheckerInfo.ColorMaker)
            ' Dates are blanked here again, so callers that skip blanking still get no date beside
            ' an empty name.
            If .Maker = "" Then DateMade = "" Else DateMade = .DateMade
            Graphic.DrawString(DateMade, font, Brush, NewPosition)

            'Checker Date.  Color defined in color buttons.
            NewPosition = New PointF(470, 135)
            Brush.Dispose()
            Brush = New SolidBrush(MakerCheckerInfo.ColorChecker)
            If .Checker = "" Then DateChecked = "" Else DateChecked = .DateChecked
            Graphic.DrawString(DateChecked, font, Brush, NewPosition)

            'Backchecker Date.  Color defined in color buttons.
            NewPosition = New PointF(470, 180)
            Brush.Dispose()
            Brush = New SolidBrush(MakerCheckerInfo.ColorBackchecker)
            If .Backchecker = "" Then DateBackchecked = "" Else DateBackchecked = .DateBackchecked
            Graphic.DrawString(DateBackchecked, font, Brush, NewPosition)

        End With
        ' Release the GDI+ object.

        Graphic.Dispose()
        Graphic = Nothing
        Brush.Dispose()
        font.Dispose()

        ' The caller owns the returned image.
        Return Image

    End Function
    ''' <summary>
    ''' Holds the outcome of the last sheet-selection dialog opened by FindAndUpdate. FindAndUpdate
    ''' stores only Cancel or OK.
    ''' </summary>
    Public Shared Property DialogResult As DialogResult
        Get
            Return mDialogResult
        End Get
        Set(value As DialogResult)
            mDialogResult = value
        End Set
    End Property
    ''' <summary>
    ''' Shared by all callers and read by FormatHeaderAndFooter for every sheet it formats.
    ''' </summary>
    Public Shared Property ScaleHeaderFooter As Boolean
        Get
            Return mScaleHeaderFooter
        End Get
        Set(value As Boolean)
            mScaleHeaderFooter = value
        End Set
    End Property
    ''' <summary>
    ''' When True, FormatHeaderAndFooter leaves the sheet's margins as they are.
    ''' </summary>
    Public Shared Property UseCurrentMargins As Boolean
        Get
            Return mUseCurrentMargins
        End Get
        Set(value As Boolean)
            mUseCurrentMargins = value
        End Set
    End Property

End Class

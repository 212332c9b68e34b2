' Nested helper classes that the task pane uses to find things in the workbook. Most of them hold
' fixed integer positions, starting at 1, for the columns of the haunch table, the rows and
' columns of the beam-property table, and a set of highlight codes. clsVertCurve only holds
' vertical-curve values. WorkSheetCodeName keeps the workbook from XL.ActiveWorkbook as it was
' when the object was created, and every sheet property searches that workbook by code name on
' each read. The two small wrapper classes each store one enum choice.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    Partial Class clsColID_HaunchTable
        ''' <summary>
        ''' The column positions run from 1 to 14 in table order, with no gaps. They are instance
        ''' properties, so a caller needs an object of this class to read them.
        ''' </summary>
        Public ReadOnly Property xCoord As Integer = 1
        Public ReadOnly Property TopDeckElev As Integer = 2
        Public ReadOnly Property CamberAfterLosses As Integer = 3
        Public ReadOnly Property CamberSlabInPlace As Integer = 4
        Public ReadOnly Property BotDeckEl As Integer = 5
        Public ReadOnly Property BLHaunchEl As Integer = 6
        Public ReadOnly Property BeamChordElev As Integer = 7
        Public ReadOnly Property TopBeamEl As Integer = 8
        Public ReadOnly Property Haunch As Integer = 9
        Public ReadOnly Property HaunchAndSlab As Integer = 10
        Public ReadOnly Property StirrupExts As Integer = 11
        Public ReadOnly Property Clear_FlangeBOS As Integer = 12
        Public ReadOnly Property Clear_StirrupTOS As Integer = 13
        Public ReadOnly Property Clear_StirrupBOS As Integer = 14

        ''' <summary>
        ''' NumColumns is Shared, so it can be read without an instance. Its value comes from
        ''' _NumColumns, not from the properties above, so adding a column property does not change
        ''' it.
        ''' </summary>
        Public Shared ReadOnly Property NumColumns As Integer
            Get
                Return _NumColumns
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Holds only integer codes 1 to 8. Mapping a code to an actual colour happens wherever these
    ''' codes are used.
    ''' </summary>
    Class clsHighlightColorEnum
        Public ReadOnly Property Gray As Integer = 1
        Public ReadOnly Property DarkerGray As Integer = 2
        Public ReadOnly Property LightBlue As Integer = 3
        Public ReadOnly Property UserInput As Integer = 4
        Public ReadOnly Property StirrupLight As Integer = 5
        Public ReadOnly Property StirrupDark As Integer = 6
        Public ReadOnly Property StirrupText As Integer = 7
        Public ReadOnly Property CellError As Integer = 8
    End Class

    ''' <summary>
    ''' Plain auto-properties with no checks or calculations. Nothing here keeps the VPC, VPI and
    ''' VPT values, the grades or the lengths consistent with one another, so callers must fill and
    ''' read them in a matching way.
    ''' </summary>
    Class clsVertCurve
        Property Sta As Double
        Property Elevation As Double
        Property VPIsta As Double
        Property VPIelv As Double
        Property VPCsta As Double
        Property VPCelv As Double
        Property VPTsta As Double
        Property VPTelv As Double
        Property GradeIn As Double
        Property GradeOut As Double
        Property CrvLth As Double
        Property RunLth As Double

    End Class

    ''' <summary>
    ''' Row positions 1 to 6. NumRows is Shared and equals the number of row properties, so a loop
    ''' from 1 to NumRows visits each row once.
    ''' </summary>
    Class clsRowID_BeamProps
        Public ReadOnly Property Height As Integer = 1
        Public ReadOnly Property TopFlngWidth As Integer = 2
        Public ReadOnly Property BotFlngWidth As Integer = 3
        Public ReadOnly Property Area As Integer = 4
        Public ReadOnly Property Yb As Integer = 5
        Public ReadOnly Property MOI As Integer = 6

        Public Shared ReadOnly Property NumRows As Integer = 6

    End Class


    ''' <summary>
    ''' Column positions 1 to 8. The Shared NumColumns equals the count of these properties, so it
    ''' can bound a loop over every beam type.
    ''' </summary>
    Class clsColID_BeamProps
        Public ReadOnly Property TypeA As Integer = 1
        Public ReadOnly Property TypeB As Integer = 2
        Public ReadOnly Property TypeC As Integer = 3
        Public ReadOnly Property TypeD As Integer = 4
        Public ReadOnly Property TypeBTB As Integer = 5
        Public ReadOnly Property TypeBTC As Integer = 6
        Public ReadOnly Property TypeBTD As Integer = 7
        Public ReadOnly Property TypeBTE As Integer = 8


        Public Shared ReadOnly Property NumColumns As Integer = 8

    End Class

    Class WorkSheetCodeName
        Private mRevisions As Excel.Worksheet
        ''' <summary>
        ''' This initializer runs once, when the object is constructed. Each later lookup searches
        ''' that same workbook, even if the user has since activated a different one. A new instance
        ''' is needed to pick up the current active workbook.
        ''' </summary>
        Private mActiveWorkbook As Excel.Workbook = XL.ActiveWorkbook
        Private mSection_30ft_4Beams As Excel.Worksheet
        Private mSection_30ft_5Beams As Excel.Worksheet
        Private mSection_40ft_5Beams As Excel.Worksheet
        Private mSection_40ft_6Beams As Excel.Worksheet
        Private mSection_44ft_6Beams As Excel.Worksheet
        Private mSection_44ft_7Beams As Excel.Worksheet
        Private mSection_40ft_Sym_5Beams As Excel.Worksheet
        Private mSection_40ft_Sym_6Beams As Excel.Worksheet
        Private mBeamProps As Excel.Worksheet
        Private mElevLines As Excel.Worksheet
        Private mElevTables As Excel.Worksheet
        Private mHaunches As Excel.Worksheet
        Private mInput_BeamLine As Excel.Worksheet
        Private mInput_Span As Excel.Worksheet
        Private mInput_Stirrups As Excel.Worksheet
        Private mVertProfile As Excel.Worksheet
        Private mInput_HaunchControls As Excel.Worksheet

        ''' <summary>
        ''' Each sheet property runs a fresh search on every read. The search result overwrites the
        ''' backing field before it is returned, so the field never acts as a cache. When no sheet
        ''' has the code name, the property returns Nothing.
        ''' </summary>
        Public ReadOnly Property BeamProps As Excel.Worksheet
            Get
                mBeamProps = GetWorkSheetByCodeName(mActiveWorkbook, "tabBeamProps")
                Return mBeamProps
            End Get
        End Property

        ''' <summary>
        ''' Searches for the code name tabDeckCrossSection, and the result is returned through the
        ''' field mElevLines.
        ''' </summary>
        Public ReadOnly Property DeckCrossSection As Excel.Worksheet
            Get
                mElevLines = GetWorkSheetByCodeName(mActiveWorkbook, "tabDeckCrossSection")
                Return mElevLines
            End Get
        End Property

        Public ReadOnly Property ElevTables As Excel.Worksheet
            Get
                mElevTables = GetWorkSheetByCodeName(mActiveWorkbook, "tabElevTables")
                Return mElevTables
            End Get
        End Property

        Public ReadOnly Property Haunches As Excel.Worksheet
            Get
                mHaunches = GetWorkSheetByCodeName(mActiveWorkbook, "tabHaunches")
                Return mHaunches
            End Get
        End Property

        Public ReadOnly Property Input_BeamLine As Excel.Worksheet
            Get
                mInput_BeamLine = GetWorkSheetByCodeName(mActiveWorkbook, "tabInput_BeamLine")
                Return mInput_BeamLine
            End Get
        End Property

        Public ReadOnly Property Input_Span As Excel.Worksheet
            Get
                mInput_Span = GetWorkSheetByCodeName(mActiveWorkbook, "tabInput_Span")
                Return mInput_Span
            End Get
        End Property


        Public ReadOnly Property Input_Stirrups As Excel.Worksheet
            Get
                mInput_Stirrups = GetWorkSheetByCodeName(mActiveWorkbook, "tabInput_Stirrups")
                Return mInput_Stirrups
            End Get
        End Property

        Public ReadOnly Property VertProfile As Excel.Worksheet
            Get
                mVertProfile = GetWorkSheetByCodeName(mActiveWorkbook, "tabVertProfile")
                Return mVertProfile
            End Get
        End Property


        ''' <summary>
        ''' The cross-section properties differ only in the code name they search for. Each one
        ''' returns Nothing if its layout sheet is not in the workbook.
        ''' </summary>
        Public ReadOnly Property CrossSection_30ft_4Beams As Excel.Worksheet
            Get
                mSection_30ft_4Beams = GetWorkSheetByCodeName(mActiveWorkbook, "tabCrossSection_30ft_4Beams")
                Return mSection_30ft_4Beams
            End Get
        End Property

        Public ReadOnly Property CrossSection_30ft_5Beams As Excel.Worksheet
            Get
                mSection_30ft_5Beams = GetWorkSheetByCodeName(mActiveWorkbook, "tabCrossSection_30ft_5Beams")
                Return mSection_30ft_5Beams
            End Get
        End Property

        Public ReadOnly Property CrossSection_40ft_5Beams As Excel.Worksheet
            Get
                mSection_40ft_5Beams = GetWorkSheetByCodeName(mActiveWorkbook, "tabCrossSection_40ft_5Beams")
                Return mSection_40ft_5Beams
            End Get
        End Property
        Public ReadOnly Property CrossSection_40ft_6Beams As Excel.Worksheet
            Get
                mSection_40ft_6Beams = GetWorkSheetByCodeName(mActiveWorkbook, "tabCrossSection_40ft_6Beams")
                Return mSection_40ft_6Beams
            End Get
        End Property

        Public ReadOnly Property CrossSection_40ft_Sym_5Beams As Excel.Worksheet
            Get
                mSection_40ft_Sym_5Beams = GetWorkSheetByCodeName(mActiveWorkbook, "tabCrossSection_40ft_Sym_5Beams")
                Return mSection_40ft_Sym_5Beams
            End Get
        End Property
        Public ReadOnly Property CrossSection_40ft_Sym_6Beams As Excel.Worksheet
            Get
                mSection_40ft_Sym_6Beams = GetWorkSheetByCodeName(mActiveWorkbook, "tabCrossSection_40ft_Sym_6Beams")
                Return mSection_40ft_Sym_6Beams
            End Get
        End Property

        Public ReadOnly Property CrossSection_44ft_6Beams As Excel.Worksheet
            Get
                mSection_44ft_6Beams = GetWorkSheetByCodeName(mActiveWorkbook, "tabCrossSection_44ft_6Beams")
                Return mSection_44ft_6Beams
            End Get
        End Property
        Public ReadOnly Property CrossSection_44ft_7Beams As Excel.Worksheet
            Get
                mSection_44ft_7Beams = GetWorkSheetByCodeName(mActiveWorkbook, "tabCrossSection_44ft_7Beams")
                Return mSection_44ft_7Beams
            End Get
        End Property

        ''' <summary>
        ''' Follows the same pattern: a fresh code-name search on each read.
        ''' </summary>
        Public ReadOnly Property Input_HaunchControls As Excel.Worksheet
            Get
                mInput_HaunchControls = GetWorkSheetByCodeName(mActiveWorkbook, "tabInput_HaunchControls")
                Return mInput_HaunchControls
            End Get
        End Property
        ''' <summary>
        ''' Looks up the sheet whose code name is tabRevisions.
        ''' </summary>
        Public ReadOnly Property Revisisons As Excel.Worksheet
            Get
                mRevisions = GetWorkSheetByCodeName(mActiveWorkbook, "tabRevisions")
                Return mRevisions
            End Get
        End Property
        ''' <summary>
        ''' Scans the worksheets in order, from 1 to Count, because the Excel Worksheets collection
        ''' is 1-based. It compares each sheet's CodeName, which stays the same when the user
        ''' renames the tab, and stops at the first match. If nothing matches, or the workbook has
        ''' no sheets, FoundWrkSht is never assigned, so the function returns Nothing. Callers
        ''' should therefore check the result before using it.
        ''' </summary>
        Public Function GetWorkSheetByCodeName(ByVal WrkBook As Excel.Workbook, ByVal CodeName As String) As Excel.Worksheet
            Dim i As Integer
            Dim WrkSht As Excel.Worksheet
            Dim FoundWrkSht As Excel.Worksheet

            ' Made at start, with no workbook open, the object has no workbook to search.
            If WrkBook Is Nothing Then Return Nothing
            Dim sName As String = WrkBook.Name

            Dim iCount As Integer = WrkBook.Worksheets.Count
            ' Count is read once before the loop starts. If sheets are added or removed during the
            ' scan, the loop bounds do not follow them.
            For i = 1 To iCount
                WrkSht = WrkBook.Worksheets(i)

                ' Only the first sheet with a matching code name is used, and Exit For skips any
                ' later sheets.
                If WrkSht.CodeName = CodeName Then
                    FoundWrkSht = WrkSht
                    Exit For
                End If
            Next
            Return FoundWrkSht
        End Function

    End Class

    ''' <summary>
    ''' Wraps a single ElevLineType value. Until Type is set, the field holds 0, which is not a
    ''' named member of the enum.
    ''' </summary>
    Class clsElevLineType
        Private mElevType As ElevLineType
        Property Type() As ElevLineType
            Get
                Return mElevType
            End Get
            Set(ByVal Value As ElevLineType)
                mElevType = Value
            End Set
        End Property
        ''' <summary>
        ''' The members start at 1, so an unset value of 0 can be told apart from either named
        ''' choice.
        ''' </summary>
        Enum ElevLineType
            BeamLine = 1
            ElevLine = 2
        End Enum

    End Class
    ''' <summary>
    ''' Wraps a single LocationType value. Before Location is assigned, it reads as 0, which is
    ''' neither CLRdwy nor Offset.
    ''' </summary>
    Class clsPGLLocation
        Private mLocation As LocationType
        Property Location() As LocationType
            Get
                Return mLocation
            End Get
            Set(ByVal Value As LocationType)
                mLocation = Value
            End Set
        End Property
        Enum LocationType
            CLRdwy = 1
            Offset = 2
        End Enum

    End Class

End Class

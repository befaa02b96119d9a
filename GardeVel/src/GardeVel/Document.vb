' Drives a late-bound COM automation application to build one document per instance and hands it
' to ConvertToPdf when saved. All instances share one application object: the first successful
' constructor creates it, and Close on the last open instance quits and releases it, with the
' shared counter mintCount deciding which case applies. Every constructor chains to the
' five-argument one, which adds a document, applies page size, orientation, header and footer
' distances and range-checked margins, then saves it to a per-instance temp file. AddImage,
' NewLine, AddPageBreak, AddPageNumber and the property setters then act on that document, Save
' writes it and converts it, and Close must follow to release the document, delete the temp file
' and decrement the counter. Every COM member name comes from StringUtil.DecodeBase64Unicode at
' run time, and most calls go through CallByName or NewLateBinding.LateCall.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.CompilerServices

Namespace GardeVel
Partial Public Class Document
    ''' <summary>
    ''' Shared by all instances: it is created only when mintCount is 0 and quit only by the Close
    ''' that sees mintCount at 1, so it must not be released while any other instance is open.
    ''' </summary>
    Private Shared mobjApp As Object
    ''' <summary>
    ''' The document this instance added to the shared application object; every page-setup and
    ''' insertion call goes through it until Close sets it to Nothing.
    ''' </summary>
    Private mobjDoc As Object
    ''' <summary>
    ''' Per-instance path from AppState.GhostscriptNative.TempFilePath and GetUniqueFileName; the
    ''' constructor saves the document here and Close deletes it.
    ''' </summary>
    Private mstrTempFile As String
    ''' <summary>
    ''' Set True only after construction fully succeeds and False in Close; IsOpen reports it, and
    ''' no other member reads it.
    ''' </summary>
    Private mblnOpen As Boolean
    ''' <summary>
    ''' Insertion point fetched again by each AddImage and AddPageBreak call, so it holds whatever
    ''' the last of those calls left in it.
    ''' </summary>
    Private mobjRange As Object
    ''' <summary>
    ''' Paragraph added by the last AddImage or AddPageBreak call; AddImage formats it after
    ''' inserting the picture.
    ''' </summary>
    Private mobjParagraph As Object
    ''' <summary>
    ''' Number of constructed instances that have not been closed, shared across the class; it rises
    ''' only at the end of a successful constructor and falls only in Close.
    ''' </summary>
    Private Shared mintCount As Integer
    ''' <summary>
    ''' The four margin defaults of 1.0 are fallbacks: the constructor applies them whenever the
    ''' caller's margin is outside its allowed range, as the zero margins passed by the shorter
    ''' constructors always are.
    ''' </summary>
    Private msngTopMargin As Single = 1.0!
    Private msngBottomMargin As Single = 1.0!
    Private msngLeftMargin As Single = 1.0!
    Private msngRightMargin As Single = 1.0!
    ''' <summary>
    ''' Applied as the document's paper size in every constructor; only the PageSize setter changes
    ''' it afterwards.
    ''' </summary>
    Private mintPageSize As Integer = PageSizeType.pdoPaperLetter
    Private mblnLandscape As Boolean = False
    ''' <summary>
    ''' The constructor always applies these two defaults; only the HeaderDistance and
    ''' FooterDistance setters change them.
    ''' </summary>
    Private msngHeaderDistance As Single = 0.5!
    Private msngFooterDistance As Single = 0.5!
    ''' <summary>
    ''' Uses the same values 0 to 2 as TextJustifyType.
    ''' </summary>
    Public Enum ParagraphAlignType
        pdoAlignParagraphLeft = 0
        pdoAlignParagraphCenter = 1
        pdoAlignParagraphRight = 2
    End Enum

    ''' <summary>
    ''' AddPageNumber accepts only the range pdoLeft (0) to pdoOutside (4) and replaces anything
    ''' else with pdoRight.
    ''' </summary>
    Public Enum PageNoAlignmentType
        pdoLeft = 0
        pdoCenter = 1
        pdoRight = 2
        pdoInside = 3
        pdoOutside = 4
    End Enum


    Public Enum AnimationType
        pdoAnimationBlinkingBackground = 2
        pdoAnimationLasVegasLights = 1
        pdoAnimationMarchingBlackAnts = 4
        pdoAnimationMarchingRedAnts = 5
        pdoAnimationNone = 0
        pdoAnimationShimmer = 6
        pdoAnimationSparkleText = 3
    End Enum
    ''' <summary>
    ''' Values are not listed in numeric order, and 0 to 41 are used with none skipped except 29 to
    ''' 41 appearing as the envelope and custom entries; pdoPaperLetter (2) is the default in
    ''' mintPageSize.
    ''' </summary>
    Public Enum PageSizeType
        pdowdPaper10x14 = 0
        pdoPaper11x17 = 1
        pdoPaperA3 = 6
        pdoPaperA4 = 7
        pdoPaperA4Small = 8
        pdoPaperA5 = 9
        pdoPaperB4 = 10
        pdoPaperB5 = 11
        pdoPaperCSheet = 12
        pdoPaperCustom = 41
        pdoPaperDSheet = 13
        pdoPaperEnvelope10 = 25
        pdoPaperEnvelope11 = 26
        pdoPaperEnvelope12 = 27
        pdoPaperEnvelope14 = 28
        pdoPaperEnvelope9 = 24
        pdoPaperEnvelopeB4 = 29
        pdoPaperEnvelopeB5 = 30
        pdoPaperEnvelopeB6 = 31
        pdoPaperEnvelopeC3 = 32
        pdoPaperEnvelopeC4 = 33
        pdoPaperEnvelopeC5 = 34
        pdoPaperEnvelopeC6 = 35
        pdoPaperEnvelopeC65 = 36
        pdoPaperEnvelopeDL = 37
        pdoPaperEnvelopeItaly = 38
        pdoPaperEnvelopeMonarch = 39
        pdoPaperEnvelopePersonal = 40
        pdoPaperESheet = 14
        pdoPaperExecutive = 5
        pdoPaperFanfoldLegalGerman = 15
        pdoPaperFanfoldStdGerman = 16
        pdoPaperFanfoldUS = 17
        pdoPaperFolio = 18
        pdoPaperLedger = 19
        pdoPaperLegal = 4
        pdoPaperLetter = 2
        pdoPaperLetterSmall = 3
        pdoPaperNote = 20
        pdoPaperQuarto = 21
        pdoPaperStatement = 22
        pdoPaperTabloid = 23
    End Enum

    ''' <summary>
    ''' Contiguous values from 0 to 10.
    ''' </summary>
    Public Enum TextStyleType
        pdoNormal = 0
        pdoBold = 1
        pdoItalic = 2
        pdoUnderline = 3
        pdoBoldUnderline = 4
        pdoBoldItalic = 5
        pdoItalicUnderline = 6
        pdoBoldItalicUnderline = 7
        pdoStrikethrough = 8
        pdoStrikethroughBold = 9
        pdoStrikethroughBoldItalic = 10
    End Enum

    Public Enum TextJustifyType
        pdoLeft = 0
        pdoCenter = 1
        pdoRight = 2
    End Enum

    ''' <summary>
    ''' Mixes negative values with positive ones from 1 to 112; callers must pass the enum member
    ''' rather than assume a contiguous range.
    ''' </summary>
    Public Enum ChartType
        pdo3DArea = -4098
        pdoArea = 1
        pdoLine = 4
        pdo3DLine = -4101
        pdoPie = 5
        pdo3DPie = -4102
        pdoXYScatter = -4169
        pdoRadar = -4151
        pdoDoughnut = -4120
        pdo3DColumn = -4100
        pdoColumnClustered = 51
        pdoColumnStacked = 52
        pdoColumnStacked100 = 53
        pdo3DColumnClustered = 54
        pdo3DColumnStacked = 55
        pdo3DColumnStacked100 = 56
        pdoBarClustered = 57
        pdoBarStacked = 58
        pdoBarStacked100 = 59
        pdo3DBarClustered = 60
        pdo3DBarStacked = 61
        pdo3DBarStacked100 = 62
        pdoLineStacked = 63
        pdoLineStacked100 = 64
        pdoLineMarkers = 65
        pdoLineMarkersStacked = 66
        pdoLineMarkersStacked100 = 67
        pdoPieOfPie = 68
        pdoPieExploded = 69
        pdo3DPieExploded = 70
        pdoBarOfPie = 71
        pdoXYScatterSmooth = 72
        pdoXYScatterSmoothNoMarkers = 73
        pdoXYScatterLines = 74
        pdoXYScatterLinesNoMarkers = 75
        pdoAreaStacked = 76
        pdoAreaStacked100 = 77
        pdo3DAreaStacked = 78
        pdo3DAreaStacked100 = 79
        pdoDoughnutExploded = 80
        pdoRadarMarkers = 81
        pdoRadarFilled = 82
        pdoSurface = 83
        pdoSurfaceWireframe = 84
        pdoSurfaceTopView = 85
        pdoSurfaceTopViewWireframe = 86
        pdoBubble = 15
        pdoBubble3DEffect = 87
        pdoStockHLC = 88
        pdoStockOHLC = 89
        pdoStockVHLC = 90
        pdoStockVOHLC = 91
        pdoCylinderColClustered = 92
        pdoCylinderColStacked = 93
        pdoCylinderColStacked100 = 94
        pdoCylinderBarClustered = 95
        pdoCylinderBarStacked = 96
        pdoCylinderBarStacked100 = 97
        pdoCylinderCol = 98
        pdoConeColClustered = 99
        pdoConeColStacked = 100
        pdoConeColStacked100 = 101
        pdoConeBarClustered = 102
        pdoConeBarStacked = 103
        pdoConeBarStacked100 = 104
        pdoConeCol = 105
        pdoPyramidColClustered = 106
        pdoPyramidColStacked = 107
        pdoPyramidColStacked100 = 108
        pdoPyramidBarClustered = 109
        pdoPyramidBarStacked = 110
        pdoPyramidBarStacked100 = 111
        pdoPyramidCol = 112
    End Enum

    Public Enum TableType
        pdoTableFormat3DEffects1 = 32
        pdoTableFormat3DEffects2 = 33
        pdoTableFormat3DEffects3 = 34
        pdoTableFormatClassic1 = 4
        pdoTableFormatClassic2 = 5
        pdoTableFormatClassic3 = 6
        pdoTableFormatClassic4 = 7
        pdoTableFormatColorful1 = 8
        pdoTableFormatColorful2 = 9
        pdoTableFormatColorful3 = 10
        pdoTableFormatColumns1 = 11
        pdoTableFormatColumns2 = 12
        pdoTableFormatColumns3 = 13
        pdoTableFormatColumns4 = 14
        pdoTableFormatColumns5 = 15
        pdoTableFormatContemporary = 35
        pdoTableFormatElegant = 36
        pdoTableFormatGrid1 = 16
        pdoTableFormatGrid2 = 17
        pdoTableFormatGrid3 = 18
        pdoTableFormatGrid4 = 19
        pdoTableFormatGrid5 = 20
        pdoTableFormatGrid6 = 21
        pdoTableFormatGrid7 = 22
        pdoTableFormatGrid8 = 23
        pdoTableFormatList1 = 24
        pdoTableFormatList2 = 25
        pdoTableFormatList3 = 26
        pdoTableFormatList4 = 27
        pdoTableFormatList5 = 28
        pdoTableFormatList6 = 29
        pdoTableFormatList7 = 30
        pdoTableFormatList8 = 31
        pdoTableFormatNone = 0
        pdoTableFormatProfessional = 37
        pdoTableFormatSimple1 = 1
        pdoTableFormatSimple2 = 2
        pdoTableFormatSimple3 = 3
        pdoTableFormatSubtle1 = 38
        pdoTableFormatSubtle2 = 39
        pdoTableFormatWeb1 = 40
        pdoTableFormatWeb2 = 41
        pdoTableFormatWeb3 = 42
    End Enum
    ''' <summary>
    ''' pdoColorAutomatic is the only negative member; all the others lie between 0 and 16777215.
    ''' </summary>
    Public Enum ColorType
        pdoColorAqua = 13421619
        pdoColorAutomatic = -16777216
        pdoColorBlack = 0
        pdoColorBlue = 16711680
        pdoColorBlueGray = 10053222
        pdoColorBrightGreen = 65280
        pdoColorBrown = 13209
        pdoColorDarkBlue = 8388608
        pdoColorDarkGreen = 13056
        pdoColorDarkRed = 128
        pdoColorDarkTeal = 6697728
        pdoColorDarkYellow = 32896
        pdoColorGold = 52479
        pdoColorGray05 = 15987699
        pdoColorGray10 = 15132390
        pdoColorGray125 = 14737632
        pdoColorGray15 = 14277081
        pdoColorGray20 = 13421772
        pdoColorGray25 = 12632256
        pdoColorGray30 = 11776947
        pdoColorGray35 = 10921638
        pdoColorGray375 = 10526880
        pdoColorGray40 = 10066329
        pdoColorGray45 = 9211020
        pdoColorGray50 = 8421504
        pdoColorGray55 = 7566195
        pdoColorGray60 = 6710886
        pdoColorGray625 = 6316128
        pdoColorGray65 = 5855577
        pdoColorGray70 = 5000268
        pdoColorGray75 = 4210752
        pdoColorGray80 = 3355443
        pdoColorGray85 = 2500134
        pdoColorGray875 = 2105376
        pdoColorGray90 = 1644825
        pdoColorGray95 = 789516
        pdoColorGreen = 32768
        pdoColorIndigo = 10040115
        pdoColorLavender = 16751052
        pdoColorLightBlue = 16737843
        pdoColorLightGreen = 13434828
        pdoColorLightOrange = 39423
        pdoColorLightTurquoise = 16777164
        pdoColorLightYellow = 10092543
        pdoColorLime = 52377
        pdoColorOliveGreen = 13107
        pdoColorOrange = 26367
        pdoColorPaleBlue = 16764057
        pdoColorPink = 16711935
        pdoColorPlum = 6697881
        pdoColorRed = 255
        pdoColorRose = 13408767
        pdoColorSeaGreen = 6723891
        pdoColorSkyBlue = 16763904
        pdoColorTan = 10079487
        pdoColorTeal = 8421376
        pdoColorTurquoise = 16776960
        pdoColorViolet = 8388736
        pdoColorWhite = 16777215
        pdoColorYellow = 65535
    End Enum


#Region "Methods"

#Region "Document Constructors"
    ' -----------------------------------------------------------------------
    ' Document - Constructor
    ' -----------------------------------------------------------------------
    Public Sub New()
        ' Zero margins fall outside every margin range, so this overload gives portrait with all
        ' four margins at their 1.0 defaults.
        Me.New(False, 0, 0, 0, 0)
    End Sub

    ' -----------------------------------------------------------------------
    ' Document - Constructor
    ' -----------------------------------------------------------------------
    Public Sub New(ByVal sngTopMargin As Single, ByVal sngLeftMargin As Single, _
                    ByVal sngRightMargin As Single, ByVal sngBottomMargin As Single)

        ' Portrait; a margin outside its range is replaced by the 1.0 default, so New(2, 0.1, 1.5,
        ' 3) keeps top 2, right 1.5 and bottom 3 but uses 1.0 for the left.
        Me.New(False, sngTopMargin, sngLeftMargin, sngRightMargin, sngBottomMargin)

    End Sub

    ' -----------------------------------------------------------------------
    ' Document - Constructor
    ' -----------------------------------------------------------------------
    Public Sub New(ByVal blnLandscape As Boolean)

        ' Only orientation is chosen; the zero margins all fall back to 1.0.
        Me.New(blnLandscape, 0, 0, 0, 0)

    End Sub

    ' -----------------------------------------------------------------------
    ' Document - Constructor
    ' -----------------------------------------------------------------------
    Public Sub New(ByVal blnLandscape As Boolean, _
                    ByVal sngTopMargin As Single, ByVal sngLeftMargin As Single, _
                    ByVal sngRightMargin As Single, ByVal sngBottomMargin As Single)
        ' Built before the Try block, so the path exists even if construction later fails.
        mstrTempFile = AppState.GhostscriptNative.TempFilePath & GetUniqueFileName() & StringUtil.DecodeBase64Unicode("")

        Try
            ' Only the first live instance creates the shared application object; later instances
            ' add their documents to it.
            If mintCount = 0 Then
                mobjApp = CreateObject(StringUtil.DecodeBase64Unicode("VwBvAHIAZAAuAEEAcABwAGwAaQBjAGEAdABpAG8AbgA="))
                ' Runs once, right after creation; instances built while the object already exists
                ' inherit this setting.
                CallByName(mobjApp, StringUtil.DecodeBase64Unicode("dgBpAHMAaQBiAGwAZQA="), CallType.Let, False)
            End If
            ' Adds a new document through a collection property of the application and keeps it as
            ' this instance's document.
            mobjDoc = CallByName(CallByName(mobjApp, StringUtil.DecodeBase64Unicode("RABvAGMAdQBtAGUAbgB0AHMA"), CallType.Get), _
                                 StringUtil.DecodeBase64Unicode("QQBkAGQA"), CallType.Get)
            ' Page size comes from the field default, so every new document starts at
            ' pdoPaperLetter.
            CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                       StringUtil.DecodeBase64Unicode("UABhAHAAZQByAFMAaQB6AGUA"), CallType.Let, mintPageSize)
            ' Orientation is written as 1 for landscape and 0 otherwise; mblnLandscape is only set
            ' in the True branch because its default already matches the 0 case.
            If blnLandscape Then
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("TwByAGkAZQBuAHQAYQB0AGkAbwBuAA=="), CallType.Let, 1)
                mblnLandscape = True
            Else
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("TwByAGkAZQBuAHQAYQB0AGkAbwBuAA=="), CallType.Let, 0)
            End If
            ' Distances are kept in the caller's unit and passed through a conversion method on
            ' the application before assignment; the setters below use the same conversion.
            CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                       StringUtil.DecodeBase64Unicode("SABlAGEAZABlAHIARABpAHMAdABhAG4AYwBlAA=="), CallType.Let, _
                       CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, msngHeaderDistance))
            CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                       StringUtil.DecodeBase64Unicode("RgBvAG8AdABlAHIARABpAHMAdABhAG4AYwBlAA=="), CallType.Let, _
                       CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, msngFooterDistance))
            ' Left and right margins must be between 0.25 and 22 inclusive; top and bottom allow
            ' 0.17 to 22; a rejected value leaves the field at its default, which is then applied
            ' instead.
            If ((sngLeftMargin >= 0.25) And (sngLeftMargin <= 22)) Then
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("TABlAGYAdABNAGEAcgBnAGkAbgA="), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, sngLeftMargin))
                msngLeftMargin = sngLeftMargin
            Else
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("TABlAGYAdABNAGEAcgBnAGkAbgA="), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, msngLeftMargin))
            End If
            ' For example, a top margin of 0.1 fails the 0.17 lower bound, so the else branch
            ' applies msngTopMargin, still 1.0, and TopMargin later reports 1.0.
            If ((sngTopMargin >= 0.17) And (sngTopMargin <= 22)) Then
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("VABvAHAATQBhAHIAZwBpAG4A"), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, sngTopMargin))
                msngTopMargin = sngTopMargin
            Else
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("VABvAHAATQBhAHIAZwBpAG4A"), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, msngTopMargin))
            End If
            If ((sngRightMargin >= 0.25) And (sngRightMargin <= 22)) Then
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("UgBpAGcAaAB0AE0AYQByAGcAaQBuAA=="), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, sngRightMargin))
                msngRightMargin = sngRightMargin
            Else
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("UgBpAGcAaAB0AE0AYQByAGcAaQBuAA=="), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, msngRightMargin))
            End If
            If ((sngBottomMargin >= 0.17) And (sngBottomMargin <= 22)) Then
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("QgBvAHQAdABvAG0ATQBhAHIAZwBpAG4A"), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, sngBottomMargin))
                msngBottomMargin = sngBottomMargin
            Else
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("QgBvAHQAdABvAG0ATQBhAHIAZwBpAG4A"), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, msngBottomMargin))
            End If
            ' Any file already at the generated path is removed before the document is saved to
            ' that path.
            If IO.File.Exists(mstrTempFile) Then
                IO.File.Delete(mstrTempFile)
            End If
            ' The temp file becomes the document's save location here; Save later writes to it and
            ' Close deletes it.
            CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UwBhAHYAZQBBAHMA"), CallType.Method, mstrTempFile)
            ' Reached only when every earlier step succeeded, so a failed construction neither
            ' marks the instance open nor increments the shared count.
            mblnOpen = True
            mintCount = mintCount + 1
        Catch ex As System.Exception
            ' What this construction opened is closed again, and Word is quit unless another
            ' document holds it.
            If mobjDoc IsNot Nothing Then CallByName(mobjDoc, "Close", CallType.Method, False)
            ' Because the count was not incremented for this attempt, 0 here means no other
            ' instance holds the application object.
            If mintCount = 0 AndAlso mobjApp IsNot Nothing Then CallByName(mobjApp, "Quit", CallType.Method, False)
            If mintCount = 0 Then mobjApp = Nothing
            ' The new exception's message is the full text of the original, which is kept as the
            ' inner exception.
            Throw New System.Exception(ex.ToString(), ex)
        End Try
    End Sub
#End Region


#Region "AddImage Overloads"
    ' -----------------------------------------------------------------------
    ' AddImage - Inserts an image at the current cursor position
    ' -----------------------------------------------------------------------
    Public Sub AddImage(ByVal strImageFile As String)
        ' Four zeros select the AddPicture branch that passes only the range by name.
        AddImage(strImageFile, 0, 0, 0, 0)
    End Sub

    ' -----------------------------------------------------------------------
    ' AddImage - Inserts an image at the specified position
    ' -----------------------------------------------------------------------
    Public Sub AddImage(ByVal strImageFile As String, _
                        ByVal sngLeft As Single, ByVal sngTop As Single)
        ' With width and height 0, a positive left plus top selects the position-only branch; left
        ' and top that sum to 0 fall into the no-size branch instead.
        AddImage(strImageFile, sngLeft, sngTop, 0, 0)
    End Sub


    ''' <summary>
    ''' Picks one of four call shapes from sums of the numbers: AddImage(f, 72, 0) gives left+top =
    ''' 72 and width+height = 0, so only position is sent; AddImage(f, 0, 0, 100, 50) sends only
    ''' size; AddImage(f, 72, 0, 100, 0) sends all four values.
    ''' </summary>
    Public Sub AddImage(ByVal strImageFile As String, ByVal sngLeft As Single, ByVal sngTop As Single, ByVal sngWidth As _
        Single, ByVal sngHeight As Single)
        ' Checked before any COM call, so a missing file throws without touching the document or
        ' mobjRange.
        If IO.File.Exists(strImageFile) = False Then
            Throw New Exception(StringUtil.DecodeBase64Unicode("RgBpAGwAZQAgAA==") & strImageFile & _
                                StringUtil.DecodeBase64Unicode("IABkAG8AZQBzACAAbgBvAHQAIABlAHgAaQBzAHQALgA="))
        End If
        ' Any COM failure is rethrown wrapped, with the original's text as the message and the
        ' original as the inner exception.
        Try
            ' Fetches a range from an item of a document collection, selected by a decoded key;
            ' the picture is anchored to this range in every branch.
            mobjRange = CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("QgBvAG8AawBtAGEAcgBrAHMA"), CallType.Get, _
                                              StringUtil.DecodeBase64Unicode("XABFAG4AZABPAGYARABvAGMA")), _
                                   StringUtil.DecodeBase64Unicode("UgBhAG4AZwBlAA=="), CallType.Get)
            ' A fresh paragraph is added before insertion; its format and range are used after the
            ' picture is placed.
            mobjParagraph = CallByName(CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("QwBvAG4AdABlAG4AdAA="), CallType.Get), _
                                                  StringUtil.DecodeBase64Unicode("UABhAHIAYQBnAHIAYQBwAGgAcwA="), CallType.Get), _
                                       StringUtil.DecodeBase64Unicode("QQBkAGQA"), CallType.Get)
            ' The tests use sums, so a negative value can cancel a positive one: left -5 and top 5
            ' with no size take this branch as if nothing were given.
            If sngLeft + sngTop + sngWidth + sngHeight = 0 Then
                ' - specifying nothing
                NewLateBinding.LateCall(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UwBoAGEAcABlAHMA"), CallType.Get), Nothing, _
                                        StringUtil.DecodeBase64Unicode("QQBkAGQAUABpAGMAdAB1AHIAZQA="), _
                                        New Object() {mobjRange, strImageFile, False, True}, _
                                        New String() {StringUtil.DecodeBase64Unicode("QQBuAGMAaABvAHIA")}, _
                                        Nothing, Nothing, True)
            ElseIf sngLeft + sngTop > 0 And sngWidth + sngHeight = 0 Then
                ' - specifying only the positions
                NewLateBinding.LateCall(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UwBoAGEAcABlAHMA"), CallType.Get), Nothing, _
                                        StringUtil.DecodeBase64Unicode("QQBkAGQAUABpAGMAdAB1AHIAZQA="), _
                                        New Object() {sngLeft, sngTop, mobjRange, strImageFile, False, True}, _
                                        New String() {StringUtil.DecodeBase64Unicode("TABlAGYAdAA="), _
                                                      StringUtil.DecodeBase64Unicode("VABvAHAA"), _
                                                      StringUtil.DecodeBase64Unicode("QQBuAGMAaABvAHIA")}, _
                                        Nothing, Nothing, True)
            ElseIf sngLeft + sngTop = 0 And sngWidth + sngHeight > 0 Then
                ' - specifying only the width and height
                NewLateBinding.LateCall(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UwBoAGEAcABlAHMA"), CallType.Get), Nothing, _
                                        StringUtil.DecodeBase64Unicode("QQBkAGQAUABpAGMAdAB1AHIAZQA="), _
                                        New Object() {sngWidth, sngHeight, mobjRange, strImageFile, False, True}, _
                                        New String() {StringUtil.DecodeBase64Unicode("VwBpAGQAdABoAA=="), _
                                                      StringUtil.DecodeBase64Unicode("SABlAGkAZwBoAHQA"), _
                                                      StringUtil.DecodeBase64Unicode("QQBuAGMAaABvAHIA")}, _
                                        Nothing, Nothing, True)
            Else
                ' - specifying everything
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UwBoAGEAcABlAHMA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("QQBkAGQAUABpAGMAdAB1AHIAZQA="), CallType.Method, _
                           strImageFile, False, True, sngLeft, sngTop, sngWidth, sngHeight, mobjRange)
            End If
            ' Sets one paragraph format property to 0 and then calls a method on the paragraph's
            ' range, in that order, after every branch.
            CallByName(CallByName(mobjParagraph, StringUtil.DecodeBase64Unicode("RgBvAHIAbQBhAHQA"), CallType.Get), _
                       StringUtil.DecodeBase64Unicode("UwBwAGEAYwBlAEEAZgB0AGUAcgA="), CallType.Let, 0)
            CallByName(CallByName(mobjParagraph, StringUtil.DecodeBase64Unicode("UgBhAG4AZwBlAA=="), CallType.Get), _
                       StringUtil.DecodeBase64Unicode("SQBuAHMAZQByAHQAUABhAHIAYQBnAHIAYQBwAGgAQQBmAHQAZQByAA=="), CallType.Method)
        Catch ex As Exception
            ' Same wrapping as the constructor; the file-missing exception above is thrown outside
            ' this block and is not wrapped.
            Throw New Exception(ex.ToString(), ex)
        End Try
    End Sub
#End Region
    Public Sub NewLine()
        NewLine(1)
    End Sub

    ''' <summary>
    ''' Zero or negative counts return without touching the document; otherwise Print is called once
    ''' per line with the same decoded text.
    ''' </summary>
    Public Sub NewLine(ByVal intLines As Integer)
        If intLines < 1 Then Exit Sub
        Dim intI As Integer
        For intI = 1 To intLines
            Print(StringUtil.DecodeBase64Unicode("DQAKAA=="))
        Next intI
    End Sub

    ' -----------------------------------------------------------------------
    ' AddPageBreak - Inserts a manual page break, and puts the cursor on 
    ' the next page
    ' -----------------------------------------------------------------------
    Public Sub AddPageBreak()
        ' Repeats AddImage's range and paragraph fetch, overwriting both fields, then calls a
        ' method on that range with the argument 7.
        mobjRange = CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("QgBvAG8AawBtAGEAcgBrAHMA"), CallType.Get, _
                                          StringUtil.DecodeBase64Unicode("XABFAG4AZABPAGYARABvAGMA")), _
                               StringUtil.DecodeBase64Unicode("UgBhAG4AZwBlAA=="), CallType.Get)
        mobjParagraph = CallByName(CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("QwBvAG4AdABlAG4AdAA="), CallType.Get), _
                                              StringUtil.DecodeBase64Unicode("UABhAHIAYQBnAHIAYQBwAGgAcwA="), CallType.Get), _
                                   StringUtil.DecodeBase64Unicode("QQBkAGQA"), CallType.Get)
        CallByName(mobjRange, StringUtil.DecodeBase64Unicode("SQBuAHMAZQByAHQAQgByAGUAYQBrAA=="), CallType.Method, 7)
    End Sub


    ''' <summary>
    ''' The document is saved first, then ConvertToPdf receives the caller's path; if the save
    ''' throws, no conversion runs.
    ''' </summary>
    Public Sub Save(ByVal strPDF As String)
        Try
            CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("cwBhAHYAZQA="), CallType.Method)
            ConvertToPdf(strPDF)
        Catch ex As Exception
            Throw New Exception(ex.ToString(), ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only the first section of the document is used, and blnFirstPage is passed by name alongside
    ''' the alignment.
    ''' </summary>
    Public Sub AddPageNumber(ByVal blnInFooter As Boolean, ByVal intPageNoAlignment As PageNoAlignmentType, ByVal blnFirstPage As Boolean)
        ' Clamps unknown values, so a cast of 7 becomes pdoRight (2); the enum type alone does not
        ' stop out-of-range integers.
        If intPageNoAlignment < PageNoAlignmentType.pdoLeft Or intPageNoAlignment > PageNoAlignmentType.pdoOutside Then intPageNoAlignment = PageNoAlignmentType.pdoRight

        ' The two branches differ only in which collection of the section is read, both taking its
        ' item 1 before adding the page number.
        If blnInFooter Then
            Dim objSection As Object
            objSection = CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UwBlAGMAdABpAG8AbgBzAA=="), CallType.Get, 1)
            ' With named arguments, LateCall pairs the leading entries of the argument array with
            ' the names in order, so both values here are passed by name.
            NewLateBinding.LateCall(CallByName(CallByName(objSection, StringUtil.DecodeBase64Unicode("RgBvAG8AdABlAHIAcwA="), CallType.Get, 1), _
                                               StringUtil.DecodeBase64Unicode("UABhAGcAZQBOAHUAbQBiAGUAcgBzAA=="), CallType.Get), Nothing, _
                                    StringUtil.DecodeBase64Unicode("QQBkAGQA"), _
                                    New Object() {intPageNoAlignment, blnFirstPage}, _
                                    New String() {StringUtil.DecodeBase64Unicode("UABhAGcAZQBOAHUAbQBiAGUAcgBBAGwAaQBnAG4AbQBlAG4AdAA="), _
                                                  StringUtil.DecodeBase64Unicode("RgBpAHIAcwB0AFAAYQBnAGUA")}, _
                                    Nothing, Nothing, True)
            objSection = Nothing
        Else
            Dim objSection As Object
            objSection = CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UwBlAGMAdABpAG8AbgBzAA=="), CallType.Get, 1)
            NewLateBinding.LateCall(CallByName(CallByName(objSection, StringUtil.DecodeBase64Unicode("SABlAGEAZABlAHIAcwA="), CallType.Get, 1), _
                                               StringUtil.DecodeBase64Unicode("UABhAGcAZQBOAHUAbQBiAGUAcgBzAA=="), CallType.Get), Nothing, _
                                    StringUtil.DecodeBase64Unicode("QQBkAGQA"), _
                                    New Object() {intPageNoAlignment, blnFirstPage}, _
                                    New String() {StringUtil.DecodeBase64Unicode("UABhAGcAZQBOAHUAbQBiAGUAcgBBAGwAaQBnAG4AbQBlAG4AdAA="), _
                                                  StringUtil.DecodeBase64Unicode("RgBpAHIAcwB0AFAAYQBnAGUA")}, _
                                    Nothing, Nothing, True)
            objSection = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Gated on the shared count, so it acts whenever any instance is open; after the count reaches
    ''' 0 every further Close does nothing.
    ''' </summary>
    Public Sub Close()
        If mintCount <> 0 Then
            ' The document is closed with False and its COM reference released before the
            ' application is considered.
            CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("YwBsAG8AcwBlAA=="), CallType.Method, False)
            Marshal.ReleaseComObject(mobjDoc)
            mobjDoc = Nothing
            ' The count is decremented only at the end, so 1 here means this is the last open
            ' instance and the shared application is quit and released.
            If mintCount = 1 Then
                CallByName(mobjApp, StringUtil.DecodeBase64Unicode("cQB1AGkAdAA="), CallType.Method, False)
                Marshal.ReleaseComObject(mobjApp)
                mobjApp = Nothing
            End If
            ' Deleted only after the document is closed.
            If IO.File.Exists(mstrTempFile) Then
                IO.File.Delete(mstrTempFile)
            End If
            mblnOpen = False
            mintCount = mintCount - 1
        End If
    End Sub
#End Region


#Region "Properties"

    ' -----------------------------------------------------------------------
    ' IsOpen - Returns whether document is open or closed
    ' -----------------------------------------------------------------------
    Public ReadOnly Property IsOpen()
        Get
            IsOpen = mblnOpen
        End Get
    End Property

    ' -----------------------------------------------------------------------
    ' Count - Returns the number of Document class instances
    ' -----------------------------------------------------------------------
    Public ReadOnly Property Count()
        Get
            ' Reports the shared number of open instances, not anything specific to this one.
            Count = mintCount
        End Get
    End Property

    ''' <summary>
    ''' All margin and distance setters share one pattern: an out-of-range value is ignored
    ''' silently, leaving both field and document unchanged; an accepted value is stored unconverted
    ''' and written to the document through the application's conversion method.
    ''' </summary>
    Public Property TopMargin() As Single
        Get
            TopMargin = msngTopMargin
        End Get
        Set(ByVal Value As Single)
            ' Same 0.17 to 22 bounds as the constructor, so TopMargin = 0.1 keeps the previous
            ' margin.
            If ((Value >= 0.17) And (Value <= 22)) Then
                msngTopMargin = Value
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("VABvAHAATQBhAHIAZwBpAG4A"), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, Value))
            End If
        End Set
    End Property

    Public Property BottomMargin() As Single
        Get
            BottomMargin = msngBottomMargin
        End Get
        Set(ByVal Value As Single)
            If ((Value >= 0.17) And (Value <= 22)) Then
                msngBottomMargin = Value
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("QgBvAHQAdABvAG0ATQBhAHIAZwBpAG4A"), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, Value))
            End If
        End Set
    End Property


    Public Property LeftMargin() As Single
        Get
            LeftMargin = msngLeftMargin
        End Get
        Set(ByVal Value As Single)
            ' Left and right use the stricter 0.25 lower bound, matching the constructor.
            If ((Value >= 0.25) And (Value <= 22)) Then
                msngLeftMargin = Value
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("TABlAGYAdABNAGEAcgBnAGkAbgA="), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, Value))
            End If
        End Set
    End Property


    Public Property RightMargin() As Single
        Get
            RightMargin = msngRightMargin
        End Get
        Set(ByVal Value As Single)
            If ((Value >= 0.25) And (Value <= 22)) Then
                msngRightMargin = Value
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("UgBpAGcAaAB0AE0AYQByAGcAaQBuAA=="), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, Value))
            End If
        End Set
    End Property


    Public Property HeaderDistance() As Single
        Get
            HeaderDistance = msngHeaderDistance
        End Get
        Set(ByVal Value As Single)
            ' Unlike the margins, distances accept 0, so HeaderDistance = 0 is applied.
            If ((Value >= 0) And (Value <= 22)) Then
                msngHeaderDistance = Value
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("SABlAGEAZABlAHIARABpAHMAdABhAG4AYwBlAA=="), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, Value))
            End If
        End Set
    End Property

    Public Property FooterDistance() As Single

        Get
            FooterDistance = msngFooterDistance
        End Get
        Set(ByVal Value As Single)
            If ((Value >= 0) And (Value <= 22)) Then
                msngFooterDistance = Value
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("RgBvAG8AdABlAHIARABpAHMAdABhAG4AYwBlAA=="), CallType.Let, _
                           CallByName(mobjApp, StringUtil.DecodeBase64Unicode("SQBuAGMAaABlAHMAVABvAFAAbwBpAG4AdABzAA=="), CallType.Get, Value))
            End If
        End Set
    End Property

    Public Property PageSize() As PageSizeType
        Get
            PageSize = mintPageSize
        End Get
        Set(ByVal Value As PageSizeType)
            ' No range check: any value, including a cast integer outside the enum, is stored and
            ' sent to the document.
            mintPageSize = Value
            CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                       StringUtil.DecodeBase64Unicode("UABhAHAAZQByAFMAaQB6AGUA"), CallType.Let, Value)
        End Set
    End Property

    Public Property Landscape() As Boolean
        Get
            Landscape = mblnLandscape
        End Get
        Set(ByVal Value As Boolean)
            ' Stored first, then written to the document as 1 for True and 0 for False, the same
            ' encoding the constructor uses.
            mblnLandscape = Value
            If Value Then
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("TwByAGkAZQBuAHQAYQB0AGkAbwBuAA=="), CallType.Let, 1)
            Else
                CallByName(CallByName(mobjDoc, StringUtil.DecodeBase64Unicode("UABhAGcAZQBTAGUAdAB1AHAA"), CallType.Get), _
                           StringUtil.DecodeBase64Unicode("TwByAGkAZQBuAHQAYQB0AGkAbwBuAA=="), CallType.Let, 0)
            End If
        End Set
    End Property
#End Region

End Class
End Namespace

' Builds a logo as GraphicsPath figures in y-up logo units. The logo has a symbol of three
' vertical bars beneath a curved band and a row of twelve letter outlines, and there is a separate
' mark made from two copies of the LoadS outline. The constructor fills the private paths once.
' Each read-only property then clones one path and maps it to pixels with a y-axis flip, so the
' caller gets a fresh, placed copy and the stored outlines never change. Symbol and Text are both
' placed against the height of the merged reference path, so equal arguments line them up.
' SSProdTM uses its own baseline transform with an added horizontal shear.
Imports System.Drawing.Drawing2D
Public Class SS_Logo
    ''' <summary>
    ''' Fully opaque colour (alpha 255) from which FillBrushSymbol is built, both in the constructor
    ''' and in LoadLogoSymbol.
    ''' </summary>
    Private FillColorSymbol As Color = Color.FromArgb(255, 38, 102, 255)

    ''' <summary>
    ''' Public brushes for callers that fill the returned paths. The class itself never draws, so
    ''' replacing either brush only changes what the caller paints.
    ''' </summary>
    Public FillBrushSymbol As SolidBrush
    Public FillBrushText As SolidBrush
    ''' <summary>
    ''' Kept in logo units: each property transforms and returns a copy, so every read starts from
    ''' the same outline.
    ''' </summary>
    Private MyLogoSymbol As New GraphicsPath
    ''' <summary>
    ''' Twelve glyph outlines in logo units, each a separate figure. They span x from 73.0422 to
    ''' 269.4637 and y from -0.1628 to 19.5673, so their bottom sits level with the bottom of the
    ''' symbol's bars.
    ''' </summary>
    Private MyLogoText As New GraphicsPath
    ''' <summary>
    ''' Two copies of the LoadS outline, already shrunk by 0.7. They are positioned by Transform and
    ''' are never measured against RefForTransformPath.
    ''' </summary>
    Private MySSProductText As New GraphicsPath
    ''' <summary>
    ''' Symbol and text combined, read only for its bounding height. Using this one shared height is
    ''' what makes Symbol and Text land in matching positions for the same x0, y0 and Scale.
    ''' </summary>
    Private RefForTransformPath As New GraphicsPath


    ''' <summary>
    ''' Default property, so an instance can be indexed directly with (x0, y0, Scale). Each read
    ''' returns a new path that the caller owns and can dispose without affecting later reads.
    ''' </summary>
    Default Public ReadOnly Property Symbol(ByVal x0 As Integer, ByVal y0 As Integer, ByVal Scale As Double) As GraphicsPath
        Get
            Dim Path As GraphicsPath = CType(MyLogoSymbol.Clone, GraphicsPath)
            TransformLogoAndText(Path, RefForTransformPath, x0, y0, Scale)
            Return Path
        End Get
    End Property
    ''' <summary>
    ''' Placed with the combined reference height rather than the text's own height. With the same
    ''' arguments as Symbol, the text therefore keeps its place to the right of the bars, with its
    ''' bottom level with theirs.
    ''' </summary>
    Public ReadOnly Property Text(ByVal x0 As Integer, ByVal y0 As Integer, ByVal Scale As Double) As GraphicsPath
        Get
            Dim Path As GraphicsPath = CType(MyLogoText.Clone, GraphicsPath)
            TransformLogoAndText(Path, RefForTransformPath, x0, y0, Scale)
            Return Path
        End Get
    End Property
    ''' <summary>
    ''' Unlike Symbol and Text, y0 here is where the outline's y = 0 line lands, not the top of the
    ''' logo. Shear slants the letters by shifting each point horizontally in proportion to its
    ''' height.
    ''' </summary>
    Public ReadOnly Property SSProdTM(ByVal x0 As Integer, ByVal y0 As Integer, ByVal Scale As Double, ByVal Shear As Single) As GraphicsPath
        Get
            Dim Path As GraphicsPath = CType(MySSProductText.Clone, GraphicsPath)
            Transform(Path, x0, y0, Scale, Shear)
            Return Path
        End Get

    End Property

    ''' <summary>
    ''' Order matters: both logo outlines must be filled before MergeSymbolAndTextToRefPath copies
    ''' them, or the reference height would miss them. LoadSSProductText only touches
    ''' MySSProductText, so its position in the sequence does not matter.
    ''' </summary>
    Sub New()
        FillBrushSymbol = New SolidBrush(FillColorSymbol) ' Default color
        FillBrushText = New SolidBrush(Color.Black) ' Default color
        LoadLogoSymbol()
        LoadLogoText()
        MergeSymbolAndTextToRefPath()
        LoadSSProductText()

    End Sub

    ''' <summary>
    ''' Spacing example: the outline is about 15.02 wide and LoadS shrinks it to about 10.51. The
    ''' second copy, starting at x = 12, therefore leaves a gap of about 1.49 units, and both copies
    ''' start at y = 0.
    ''' </summary>
    Private Sub LoadSSProductText()
        LoadS(0, 0)
        LoadS(12, 0)
    End Sub
    
    ''' <summary>
    ''' Each loader appends one closed polygon as its own figure. The call order only sets the
    ''' figure order inside MyLogoText, because every glyph carries its absolute x position.
    ''' </summary>
    Private Sub LoadLogoText()
        LoadS1ToLogoText()
        LoadCToLogoText()
        LoadA1ToLogoText()
        LoadNToLogoText()
        LoadDToLogoText()
        LoadIToLogoText()
        LoadA2ToLogoText()
        LoadS2ToLogoText()
        LoadTToLogoText()
        LoadE1ToLogoText()
        LoadE2ToLogoText()
        LoadLToLogoText()
    End Sub
    ''' <summary>
    ''' AddPath appends the figures as they are at this moment, so later changes to the source paths
    ''' would not reach the reference. Passing False keeps each figure separate instead of joining
    ''' it to the previous one with a line.
    ''' </summary>
    Private Sub MergeSymbolAndTextToRefPath()
        RefForTransformPath.AddPath(MyLogoSymbol, False)
        RefForTransformPath.AddPath(MyLogoText, False)

    End Sub

    ''' <summary>
    ''' The symbol is three vertical bars standing on y = 0 with a curved band above them. In logo
    ''' units y grows upward, and the transforms later flip it for screen coordinates.
    ''' </summary>
    Private Sub LoadLogoSymbol()
        FillBrushSymbol = New SolidBrush(FillColorSymbol) ' Default color
        'Logical definition in System.Drawing.
        Dim rectpath1 As New GraphicsPath
        Dim rectpath2 As New GraphicsPath
        Dim rectpath3 As New GraphicsPath
        Dim polygonpath1 As New GraphicsPath

        ' Band outline: the upper edge runs from (0, 55.964) up to (31.025, 63.438) and down to
        ' (62.03, 55.964). The lower edge then returns from (62.03, 44.471) through (31.025,
        ' 54.112). Its 63.438 is the highest y in the logo and sets the top of the reference
        ' bounds.
        Dim myPoints() As PointF = {New PointF(0, 55.964), New PointF(4.066, 57.985), New PointF(11.177, 60.668), _
                 New PointF(18.288, 62.426), New PointF(25.399, 63.286), New PointF(31.025, 63.438), _
                 New PointF(36.652, 63.286), New PointF(43.763, 62.426), New PointF(50.873, 60.668), _
                 New PointF(57.984, 57.985), New PointF(62.03, 55.964), New PointF(62.03, 44.471), _
                 New PointF(57.984, 47.37), New PointF(50.873, 50.842), New PointF(43.763, 52.825), _
                 New PointF(36.652, 53.903), New PointF(31.025, 54.112), New PointF(25.399, 53.903), _
                 New PointF(18.288, 52.825), New PointF(11.177, 50.842), New PointF(4.066, 47.37), _
                 New PointF(0, 44.471)}

        polygonpath1.AddPolygon(myPoints)
        polygonpath1.CloseFigure()

        ' The outer bars are 40.58 high and the middle one is 46.25. All three stay below the
        ' band's lower edge, so no figure overlaps another and the default alternate fill mode
        ' leaves none of them hollow.
        rectpath1.AddRectangle(New RectangleF(0, 0, 11.18, 40.58))
        rectpath2.AddRectangle(New RectangleF(25.399, 0, 11.25, 46.25))
        rectpath3.AddRectangle(New RectangleF(50.873, 0, 11.18, 40.58))

        MyLogoSymbol.AddPath(rectpath1, False)
        MyLogoSymbol.AddPath(rectpath2, False)
        MyLogoSymbol.AddPath(rectpath3, False)
        MyLogoSymbol.AddPath(polygonpath1, False)

    End Sub

    ''' <summary>
    ''' One polygon traces the letter's whole outline. Its lowest point, y = -0.1628, is the bottom
    ''' of the reference bounds, which puts the bounds height at 63.438 + 0.1628 = 63.6008.
    ''' </summary>
    Private Sub LoadS1ToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(87.4285, 13.4598), New PointF(85.1413, 13.4598), New PointF(85.0084, 14.2679), _
                                    New PointF(84.4281, 15.5517), New PointF(83.8638, 16.2984), New PointF(83.1111, 16.8258), _
                                    New PointF(82.5365, 17.028), New PointF(81.7789, 17.2076), New PointF(79.3259, 17.2076), _
                                    New PointF(77.7549, 16.7392), New PointF(76.68, 15.6093), New PointF(76.4044, 14.5621), _
                                    New PointF(76.3768, 13.0465), New PointF(77.0383, 12.2197), New PointF(78.7471, 11.6135), _
                                    New PointF(83.9287, 10.5938), New PointF(85.9958, 9.712), New PointF(87.0155, 8.6648), _
                                    New PointF(87.8699, 6.9838), New PointF(88.0629, 5.5784), New PointF(88.0077, 4.0352), _
                                    New PointF(86.7402, 1.8213), New PointF(85.3621, 0.8568), New PointF(83.9841, 0.1679), _
                                    New PointF(82.0548, -0.1628), New PointF(78.8025, -0.1353), New PointF(77.2315, 0.1403), _
                                    New PointF(75.4676, 1.1324), New PointF(74.3376, 2.2622), New PointF(73.2902, 3.8606), _
                                    New PointF(73.0422, 5.3211), New PointF(73.0422, 6.3959), New PointF(75.5503, 6.3959), _
                                    New PointF(75.5503, 5.6242), New PointF(75.7983, 4.77), New PointF(76.57, 3.3094), _
                                    New PointF(77.6449, 2.7032), New PointF(79.2986, 2.0693), New PointF(81.8067, 2.0418), _
                                    New PointF(83.6809, 2.4551), New PointF(84.7833, 3.2267), New PointF(85.4173, 4.6046), _
                                    New PointF(85.307, 6.1754), New PointF(84.7833, 7.1675), New PointF(83.2675, 7.9942), _
                                    New PointF(81.8618, 8.4627), New PointF(77.5071, 9.2618), New PointF(75.3426, 10.2708), _
                                    New PointF(74.3252, 11.357), New PointF(73.739, 13.0982), New PointF(73.739, 14.9296), _
                                    New PointF(74.0826, 16.2571), New PointF(75.0137, 17.6708), New PointF(76.3586, 18.688), _
                                    New PointF(78.3071, 19.4121), New PointF(79.6003, 19.5673), New PointF(81.9281, 19.5673), _
                                    New PointF(83.2385, 19.3259), New PointF(85.187, 18.3777), New PointF(85.9801, 17.6019), _
                                    New PointF(86.9285, 16.2571), New PointF(87.3596, 15.102), New PointF(87.4285, 13.9469)}

        ' AddPolygon joins the last point back to the first, so the outline needs no repeated
        ' start point.
        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub

    ''' <summary>
    ''' A single outline runs along the outer curve and then back along the inner curve, so the open
    ''' side of the letter is part of one closed figure.
    ''' </summary>
    Private Sub LoadCToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(106.2375, 13.3383), New PointF(106.0989, 14.4687), New PointF(105.4615, 15.9695), _
                                    New PointF(104.4493, 17.3375), New PointF(103.0772, 18.4602), New PointF(101.5801, 19.1532), _
                                    New PointF(99.6396, 19.5412), New PointF(97.3386, 19.5412), New PointF(94.8436, 18.876), _
                                    New PointF(93.4575, 18.183), New PointF(91.905, 16.7417), New PointF(90.907, 15.1063), _
                                    New PointF(90.3803, 13.9698), New PointF(89.9644, 12.5007), New PointF(89.7427, 10.6713), _
                                    New PointF(89.6872, 8.4538), New PointF(89.9922, 6.5135), New PointF(90.8516, 4.0189), _
                                    New PointF(91.7109, 2.7438), New PointF(92.3486, 2.0231), New PointF(93.7901, 0.8312), _
                                    New PointF(95.5089, 0.0551), New PointF(96.7287, -0.1389), New PointF(99.2515, -0.1389), _
                                    New PointF(100.9148, 0.1106), New PointF(102.7999, 0.9421), New PointF(104.0475, 1.8845), _
                                    New PointF(105.0455, 3.215), New PointF(105.9326, 4.9058), New PointF(106.3484, 6.3749), _
                                    New PointF(106.4039, 7.3174), New PointF(104.0197, 7.3174), New PointF(103.7148, 6.1255), _
                                    New PointF(102.994, 4.6841), New PointF(101.8851, 3.2982), New PointF(100.2217, 2.4389), _
                                    New PointF(99.2792, 2.2449), New PointF(97.9762, 2.2449), New PointF(96.3406, 2.5498), _
                                    New PointF(94.7881, 3.215), New PointF(93.6792, 4.5732), New PointF(92.9862, 5.9314), _
                                    New PointF(92.5149, 7.9272), New PointF(92.5149, 10.6159), New PointF(92.8199, 12.473), _
                                    New PointF(93.1248, 13.6095), New PointF(93.6515, 14.6628), New PointF(94.6218, 15.7992), _
                                    New PointF(95.897, 16.6031), New PointF(97.0059, 17.0188), New PointF(98.0594, 17.1851), _
                                    New PointF(100.1109, 17.102), New PointF(101.5247, 16.6031), New PointF(102.3564, 15.9655), _
                                    New PointF(102.9096, 15.3199), New PointF(103.3821, 14.5242), New PointF(103.6717, 13.3383)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub

    ''' <summary>
    ''' The crossbar is cut in as a notch of the same outline, using the runs at y = 5.5719 and y =
    ''' 8.1639, instead of being a separate figure.
    ''' </summary>
    Private Sub LoadA1ToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(123.531, 0.1586), New PointF(116.5591, 19.076), _
                                    New PointF(113.6934, 19.076), New PointF(106.5781, 0.1586), _
                                    New PointF(109.1719, 0.1586), New PointF(111.2784, 5.5719), _
                                    New PointF(118.5972, 5.5719), New PointF(117.6857, 8.1639), _
                                    New PointF(112.0731, 8.1639), New PointF(114.9737, 15.8757), _
                                    New PointF(120.5009, 0.1586), New PointF(123.531, 0.1586)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub

    ''' <summary>
    ''' The edges from (128.2225, 19.076) to (137.4295, 4.3349) and from (137.1737, 0.1586) to
    ''' (127.78, 15.1198) form the slanted stroke within one outline.
    ''' </summary>
    Private Sub LoadNToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(125.1065, 0.1586), New PointF(125.1065, 19.076), _
                                    New PointF(128.2225, 19.076), New PointF(137.4295, 4.3349), _
                                    New PointF(137.4295, 19.076), New PointF(140.1128, 19.076), _
                                    New PointF(140.1128, 0.1586), New PointF(137.1737, 0.1586), _
                                    New PointF(127.78, 15.1198), New PointF(127.78, 0.1586), _
                                    New PointF(125.1065, 0.1586)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub


    ''' <summary>
    ''' The hollow is part of the same polygon. After the outer contour, the path drops along x =
    ''' 146.2266 to 16.7351 and traces the inner contour in the opposite direction. It then comes
    ''' back up that same line to the top, leaving a zero-width seam instead of a second figure.
    ''' </summary>
    Private Sub LoadDToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(143.5816, 19.1145), New PointF(143.5816, 0.1586), _
                                    New PointF(151.6952, 0.1586), New PointF(153.1408, 0.3672), _
                                    New PointF(154.6001, 1.0254), New PointF(156.1252, 2.0128), _
                                    New PointF(157.4747, 3.4718), New PointF(158.2976, 5.0933), _
                                    New PointF(159.1397, 8.2857), New PointF(159.1397, 10.5875), _
                                    New PointF(158.9122, 12.973), New PointF(158.4029, 14.3805), _
                                    New PointF(157.5258, 16.0645), New PointF(156.4556, 17.2222), _
                                    New PointF(155.3504, 18.1343), New PointF(154.2627, 18.643), _
                                    New PointF(151.5441, 19.1145), New PointF(146.2266, 19.1145), _
                                    New PointF(146.2266, 16.7351), New PointF(151.1271, 16.7351), _
                                    New PointF(151.8401, 16.6741), New PointF(153.5246, 16.3098), _
                                    New PointF(154.4803, 15.636), New PointF(155.2513, 14.6982), _
                                    New PointF(155.8839, 13.5502), New PointF(156.2483, 12.0653), _
                                    New PointF(156.407, 10.5922), New PointF(156.407, 9.0939), _
                                    New PointF(156.2692, 7.6804), New PointF(155.876, 6.1361), _
                                    New PointF(155.0897, 4.6199), New PointF(154.6216, 3.9035), _
                                    New PointF(153.9664, 3.3564), New PointF(152.5904, 2.8229), _
                                    New PointF(151.3548, 2.6702), New PointF(146.2266, 2.6702), _
                                    New PointF(146.2266, 19.1145)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub

    ''' <summary>
    ''' Plain rectangle given as four corners. Its bottom is at 0.1518 rather than the 0.1586 used
    ''' by several other glyphs.
    ''' </summary>
    Private Sub LoadIToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(162.0613, 19.1145), New PointF(162.0613, 0.1518), _
                                    New PointF(164.7773, 0.1518), New PointF(164.7773, 19.1145)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub
    ''' <summary>
    ''' Same outline as LoadA1ToLogoText moved right by about 60.05 (123.531 to 183.5817), with
    ''' identical y values.
    ''' </summary>
    Private Sub LoadA2ToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(183.5817, 0.1586), New PointF(176.6098, 19.076), _
                                    New PointF(173.744, 19.076), New PointF(166.6287, 0.1586), _
                                    New PointF(169.2225, 0.1586), New PointF(171.329, 5.5719), _
                                    New PointF(178.6478, 5.5719), New PointF(177.7363, 8.1639), _
                                    New PointF(172.1237, 8.1639), New PointF(175.0243, 15.8757), _
                                    New PointF(180.5515, 0.1586), New PointF(183.5817, 0.1586)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub

    ''' <summary>
    ''' Same outline as LoadS1ToLogoText moved right by 118.6123 (87.4285 to 206.0408), with
    ''' identical y values.
    ''' </summary>
    Private Sub LoadS2ToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(206.0408, 13.4598), New PointF(203.7536, 13.4598), _
                                    New PointF(203.6207, 14.2679), New PointF(203.0404, 15.5517), _
                                    New PointF(202.4761, 16.2984), New PointF(201.7234, 16.8258), _
                                    New PointF(201.1488, 17.028), New PointF(200.3911, 17.2076), _
                                    New PointF(197.9382, 17.2076), New PointF(196.3672, 16.7392), _
                                    New PointF(195.2923, 15.6093), New PointF(195.0167, 14.5621), _
                                    New PointF(194.9891, 13.0465), New PointF(195.6506, 12.2197), _
                                    New PointF(197.3594, 11.6135), New PointF(202.5409, 10.5938), _
                                    New PointF(204.608, 9.712), New PointF(205.6278, 8.6648), _
                                    New PointF(206.4822, 6.9838), New PointF(206.6751, 5.5784), _
                                    New PointF(206.62, 4.0352), New PointF(205.3525, 1.8213), _
                                    New PointF(203.9744, 0.8568), New PointF(202.5963, 0.1679), _
                                    New PointF(200.667, -0.1628), New PointF(197.4148, -0.1353), _
                                    New PointF(195.8438, 0.1403), New PointF(194.0799, 1.1324), _
                                    New PointF(192.9498, 2.2622), New PointF(191.9025, 3.8606), _
                                    New PointF(191.6545, 5.3211), New PointF(191.6545, 6.3959), _
                                    New PointF(194.1625, 6.3959), New PointF(194.1625, 5.6242), _
                                    New PointF(194.4106, 4.77), New PointF(195.1823, 3.3094), _
                                    New PointF(196.2572, 2.7032), New PointF(197.9109, 2.0693), _
                                    New PointF(200.419, 2.0418), New PointF(202.2932, 2.4551), _
                                    New PointF(203.3956, 3.2267), New PointF(204.0295, 4.6046), _
                                    New PointF(203.9193, 6.1754), New PointF(203.3956, 7.1675), _
                                    New PointF(201.8797, 7.9942), New PointF(200.4741, 8.4627), _
                                    New PointF(196.1194, 9.2618), New PointF(193.9549, 10.2708), _
                                    New PointF(192.9375, 11.357), New PointF(192.3513, 13.0982), _
                                    New PointF(192.3513, 14.9296), New PointF(192.6948, 16.2571), _
                                    New PointF(193.626, 17.6708), New PointF(194.9709, 18.688), _
                                    New PointF(196.9193, 19.4121), New PointF(198.2126, 19.5673), _
                                    New PointF(200.5403, 19.5673), New PointF(201.8508, 19.3259), _
                                    New PointF(203.7992, 18.3777), New PointF(204.5924, 17.6019), _
                                    New PointF(205.5408, 16.2571), New PointF(205.9718, 15.102), _
                                    New PointF(206.0408, 13.9469)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub

    ''' <summary>
    ''' A top bar between y of about 16.76 and 19.1112, joined to a stem from x 213.6129 to 216.5244
    ''' that reaches down to 0.1845.
    ''' </summary>
    Private Sub LoadTToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(207.4278, 19.1112), New PointF(222.7384, 19.1112), _
                                    New PointF(222.7384, 16.7637), New PointF(216.5244, 16.7637), _
                                    New PointF(216.5244, 0.1845), New PointF(213.6129, 0.1845), _
                                    New PointF(213.6129, 16.7572), New PointF(207.4278, 16.7572), _
                                    New PointF(207.4278, 19.1112)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub

    ''' <summary>
    ''' Three arms, at y 0.1832 to 2.7016, 8.7836 to 11.1349 and 16.7552 to 19.1535, joined to the
    ''' stem from x 224.6401 to 227.2754.
    ''' </summary>
    Private Sub LoadE1ToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(238.4016, 19.1535), New PointF(224.6401, 19.1535), _
                                    New PointF(224.6401, 0.1832), New PointF(238.5755, 0.1832), _
                                    New PointF(238.5755, 2.7016), New PointF(227.2754, 2.7016), _
                                    New PointF(227.2754, 8.7836), New PointF(237.4789, 8.7836), _
                                    New PointF(237.4789, 11.1349), New PointF(227.2754, 11.1349), _
                                    New PointF(227.2754, 16.7552), New PointF(238.4016, 16.7552), _
                                    New PointF(238.4016, 19.1535)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub

    ''' <summary>
    ''' Same shape as LoadE1ToLogoText moved right by about 16.442.
    ''' </summary>
    Private Sub LoadE2ToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(254.844, 19.1535), New PointF(241.0824, 19.1535), _
                                    New PointF(241.0824, 0.1832), New PointF(255.0178, 0.1832), _
                                    New PointF(255.0178, 2.7016), New PointF(243.7177, 2.7016), _
                                    New PointF(243.7177, 8.7836), New PointF(253.9212, 8.7836), _
                                    New PointF(253.9212, 11.1349), New PointF(243.7177, 11.1349), _
                                    New PointF(243.7177, 16.7552), New PointF(254.844, 16.7552), _
                                    New PointF(254.844, 19.1535)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub


    ''' <summary>
    ''' The stem runs the full height between x 257.3635 and 260.0489, and the arm lies along the
    ''' bottom from y 0.1832 to 2.6686.
    ''' </summary>
    Private Sub LoadLToLogoText()
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(257.3635, 19.1535), New PointF(257.3635, 0.1832), _
                                    New PointF(269.4637, 0.1832), New PointF(269.4637, 2.6686), _
                                    New PointF(260.0489, 2.6686), New PointF(260.0489, 19.1535), _
                                    New PointF(257.3635, 19.1535)}

        MyPath.AddPolygon(MyPoints)
        MyLogoText.AddPath(MyPath, False)
    End Sub

    ''' <summary>
    ''' Worked example with height 63.6008, x0 = 10, y0 = 20 and Scale = 2: (0, 0) goes to (10,
    ''' 147.2016) and the band's peak (31.025, 63.438) goes to (72.05, 20.3256). The logo's top
    ''' therefore lands 0.1628·Scale below y0, because the bounds start at -0.1628 rather than 0.
    ''' </summary>
    Private Sub TransformLogoAndText(ByRef Path As GraphicsPath, ByVal RefPath As GraphicsPath, ByVal x0 As Integer, ByVal y0 As Integer, ByVal Scale As Double)
        'Transform image
        Dim myMatrixTransform As New Drawing2D.Matrix
        ' Height of symbol and text together, from -0.1628 to 63.438, about 63.6008 units,
        ' converted to pixels.
        Dim ImageHeightInPixel As Double = RefPath.GetBounds.Height * Scale

        ' The matrix uses the default prepend order, so points are scaled and y-flipped first and
        ' translated second: (x, y) becomes (x·Scale + x0, y0 + (height − y)·Scale).
        myMatrixTransform.Translate(x0, ImageHeightInPixel + y0)
        myMatrixTransform.Scale(Scale, -Scale)
        Path.Transform(myMatrixTransform)

        'Conclusion: "scale" is situated in the lower left corner and is therefore very cumbersome to use.  
        'Need to first translate, and then invert the y-axis, or vise versa

    End Sub

    ''' <summary>
    ''' Example: with x0 = 100, y0 = 50, Scale = 2 and ShearX = 0.2, the point (0, 10) maps to
    ''' (0.2·10·2 + 100, 50 − 20) = (104, 30). Points on y = 0 get no shear offset at all.
    ''' </summary>
    Private Sub Transform(ByRef Path As GraphicsPath, ByVal x0 As Integer, ByVal y0 As Integer, ByVal Scale As Double, ByVal ShearX As Single)
        'Transform image
        Dim myMatrixTransform As New Drawing2D.Matrix

        ' With prepend order the points are scaled first, then sheared and moved to (x0, y0) last:
        ' (x, y) becomes (x·S + ShearX·y·S + x0, y0 - y·S). The baseline therefore starts at x0,
        ' and a point's x shifts by ShearX times its height above the baseline.
        myMatrixTransform.Translate(x0, y0)
        ' Negated because the y-flip in the scale reaches the points before the shear does. With
        ' the negation, a positive ShearX moves higher points to the right, so the letters lean
        ' right at the top.
        myMatrixTransform.Shear(-ShearX, 0)
        myMatrixTransform.Scale(Scale, -Scale)

        Path.Transform(myMatrixTransform)

        'Conclusion: "scale" is situated in the lower left corner and is therefore very cumbersome to use.  
        'Need to first translate, and then invert the y-axis, or vise versa

    End Sub

    ''' <summary>
    ''' Each point equals the matching LoadS1ToLogoText point shifted by (−73.0422, +0.1628), which
    ''' moves the outline's minimum corner to (0, 0) before StartX and StartY are applied.
    ''' </summary>
    Private Sub LoadS(ByVal StartX As Single, ByVal StartY As Single)
        Dim MyPath As New GraphicsPath
        Dim MyPoints() As PointF = {New PointF(14.3863, 13.6226), New PointF(12.0991, 13.6226), _
                                New PointF(11.9662, 14.4307), New PointF(11.3859, 15.7145), _
                                New PointF(10.8216, 16.4612), New PointF(10.0689, 16.9886), _
                                New PointF(9.4943, 17.1908), New PointF(8.7367, 17.3704), _
                                New PointF(6.2837, 17.3704), New PointF(4.7127, 16.902), _
                                New PointF(3.6378, 15.7721), New PointF(3.3622, 14.7249), _
                                New PointF(3.3346, 13.2093), New PointF(3.9961, 12.3825), _
                                New PointF(5.7049, 11.7763), New PointF(10.8865, 10.7566), _
                                New PointF(12.9536, 9.8748), New PointF(13.9733, 8.8276), _
                                New PointF(14.8277, 7.1466), New PointF(15.0207, 5.7412), _
                                New PointF(14.9655, 4.198), New PointF(13.698, 1.9841), _
                                New PointF(12.3199, 1.0196), New PointF(10.9419, 0.3307), _
                                New PointF(9.0126, 0.0), New PointF(5.7603, 0.0275), _
                                New PointF(4.1893, 0.3031), New PointF(2.4254, 1.2952), _
                                New PointF(1.2954, 2.425), New PointF(0.248, 4.0234), _
                                New PointF(0.0, 5.4839), New PointF(0.0, 6.5587), _
                                New PointF(2.5081, 6.5587), New PointF(2.5081, 5.787), _
                                New PointF(2.7561, 4.9328), New PointF(3.5278, 3.4722), _
                                New PointF(4.6027, 2.866), New PointF(6.2564, 2.2321), _
                                New PointF(8.7645, 2.2046), New PointF(10.6387, 2.6179), _
                                New PointF(11.7411, 3.3895), New PointF(12.3751, 4.7674), _
                                New PointF(12.2648, 6.3382), New PointF(11.7411, 7.3303), _
                                New PointF(10.2253, 8.157), New PointF(8.8196, 8.6255), _
                                New PointF(4.4649, 9.4246), New PointF(2.3004, 10.4336), _
                                New PointF(1.283, 11.5198), New PointF(0.6968, 13.261), _
                                New PointF(0.6968, 15.0924), New PointF(1.0404, 16.4199), _
                                New PointF(1.9715, 17.8336), New PointF(3.3164, 18.8508), _
                                New PointF(5.2649, 19.5749), New PointF(6.5581, 19.7301), _
                                New PointF(8.8859, 19.7301), New PointF(10.1963, 19.4887), _
                                New PointF(12.1448, 18.5405), New PointF(12.9379, 17.7647), _
                                New PointF(13.8863, 16.4199), New PointF(14.3174, 15.2648), _
                                New PointF(14.3863, 14.1097)}

        MyPath.AddPolygon(MyPoints)
        Dim myMatrixTransform As New Drawing2D.Matrix
        ' With the default prepend order the scale applies first: (x, y) becomes (0.7·x + StartX,
        ' 0.7·y + StartY), so the offsets are not shrunk. For example, (15.0207, 5.7412) with
        ' StartX = 12 lands at about (22.51, 4.02).
        myMatrixTransform.Translate(StartX, StartY)
        myMatrixTransform.Scale(0.7, 0.7)
        MyPath.Transform(myMatrixTransform)

        ' Added with False so each copy stays a figure of its own rather than being joined to the
        ' previous one.
        MySSProductText.AddPath(MyPath, False)
    End Sub
End Class

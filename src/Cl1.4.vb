' Fills the class's lookup arrays with drawing colors and a table of integer codes, and answers
' name lookups against lists the class holds. BruSet, PenSet and BruSet2 store System.Drawing
' brushes and pens into Bru, Pen and Bru2 by fixed index. Color_Set builds Color_Table from 41
' seed values copied forward in 40-wide blocks. The arrays are fields of the partial class, so
' they must already be allocated large enough before these routines run; the routines only write
' elements and never resize. initGet and GetSGANo search the initpar and sgaOrig lists, and
' GetSegCode turns a segment type string into a small numeric category.
Partial Public Class Cl1

    ''' <summary>
    ''' Assigns a brush to each Bru slot from 0 through 55, so Bru needs at least 56 elements. For
    ''' index 15 the later assignment wins, leaving Violet. Some colors appear at more than one
    ''' index (Yellow at 0 and 29), so a brush cannot be mapped back to a unique index. Brushes
    ''' properties return shared, system-owned instances, so code reading Bru must not dispose them.
    ''' </summary>
    Sub BruSet()
        Bru(0) = Brushes.Yellow
        Bru(1) = Brushes.SkyBlue
        Bru(2) = Brushes.Lime
        Bru(3) = Brushes.RoyalBlue
        Bru(4) = Brushes.Silver
        Bru(5) = Brushes.Red
        Bru(6) = Brushes.Magenta
        Bru(7) = Brushes.MistyRose
        Bru(8) = Brushes.SaddleBrown
        Bru(9) = Brushes.Indigo
        Bru(10) = Brushes.PowderBlue
        Bru(11) = Brushes.Pink
        Bru(12) = Brushes.Aquamarine
        Bru(13) = Brushes.Salmon
        Bru(14) = Brushes.Gold
        Bru(15) = Brushes.YellowGreen
        Bru(15) = Brushes.Violet
        Bru(16) = Brushes.Purple
        Bru(17) = Brushes.Plum
        Bru(18) = Brushes.Orchid
        Bru(19) = Brushes.SeaGreen
        Bru(20) = Brushes.Thistle
        Bru(21) = Brushes.Aqua
        Bru(22) = Brushes.DarkOrange
        Bru(23) = Brushes.SandyBrown
        Bru(24) = Brushes.LightCoral
        Bru(25) = Brushes.RosyBrown
        Bru(26) = Brushes.Teal
        Bru(27) = Brushes.Olive
        Bru(28) = Brushes.LightPink
        Bru(29) = Brushes.Yellow
        Bru(30) = Brushes.Gray
        Bru(31) = Brushes.Khaki
        Bru(32) = Brushes.MidnightBlue
        Bru(33) = Brushes.Green
        Bru(34) = Brushes.DarkSlateBlue
        Bru(35) = Brushes.DarkSlateGray
        Bru(36) = Brushes.DarkTurquoise
        Bru(37) = Brushes.DarkViolet
        Bru(38) = Brushes.DeepPink
        Bru(39) = Brushes.DeepSkyBlue
        Bru(40) = Brushes.Pink
        Bru(41) = Brushes.Green
        Bru(42) = Brushes.Cyan
        Bru(43) = Brushes.DarkOrange
        Bru(44) = Brushes.Lavender
        Bru(45) = Brushes.LightBlue
        Bru(46) = Brushes.LightSalmon
        Bru(47) = Brushes.LightSteelBlue
        Bru(48) = Brushes.DarkViolet
        Bru(49) = Brushes.Olive
        Bru(50) = Brushes.Tomato
        Bru(51) = Brushes.White
        Bru(52) = Brushes.DimGray
        Bru(53) = Brushes.Gray
        Bru(54) = Brushes.DarkCyan
        Bru(55) = Brushes.LightYellow
    End Sub

    ''' <summary>
    ''' Only indices 0 to 13, 15 to 33, 40 and 49 to 52 get a pen, so Pen needs at least 53
    ''' elements; any other slot keeps whatever it held before. For 0 to 13 and 15 to 27 the pen
    ''' color matches Bru at the same index. Pens properties are shared instances like Brushes.
    ''' </summary>
    Sub PenSet()
        Pen(0) = Pens.Yellow
        Pen(1) = Pens.SkyBlue
        Pen(2) = Pens.Lime
        Pen(1) = Pens.SkyBlue
        Pen(3) = Pens.RoyalBlue
        Pen(4) = Pens.Silver
        Pen(5) = Pens.Red
        Pen(6) = Pens.Magenta
        Pen(7) = Pens.MistyRose
        Pen(8) = Pens.SaddleBrown
        Pen(9) = Pens.Indigo
        Pen(10) = Pens.PowderBlue
        Pen(11) = Pens.Pink
        Pen(12) = Pens.Aquamarine
        Pen(13) = Pens.Salmon
        ' Index 14 gets no pen here, and the second write to index 15 replaces YellowGreen with
        ' Violet.
        Pen(15) = Pens.YellowGreen
        Pen(15) = Pens.Violet
        Pen(16) = Pens.Purple
        Pen(17) = Pens.Plum
        Pen(18) = Pens.Orchid
        Pen(19) = Pens.SeaGreen
        Pen(20) = Pens.Thistle
        Pen(21) = Pens.Aqua
        Pen(22) = Pens.DarkOrange
        Pen(23) = Pens.SandyBrown
        Pen(24) = Pens.LightCoral
        Pen(25) = Pens.RosyBrown
        Pen(26) = Pens.Teal
        Pen(27) = Pens.Olive
        Pen(28) = Pens.WhiteSmoke
        Pen(29) = Pens.Beige
        Pen(30) = Pens.LightCyan
        Pen(31) = Pens.Khaki
        Pen(32) = Pens.LemonChiffon
        Pen(33) = Pens.Green
        ' After 33 the fill jumps to 40 and then 49, leaving 34 to 39 and 41 to 48 untouched by
        ' this routine.
        Pen(40) = Pens.LightYellow
        Pen(49) = Pens.Azure
        Pen(50) = Pens.Black
        Pen(51) = Pens.White
        Pen(52) = Pens.DimGray
    End Sub
    ''' <summary>
    ''' Fills Bru2 indices 0 through 141 with named brushes in roughly alphabetical order of color
    ''' name, so Bru2 needs at least 142 elements. Khaki occupies both 58 and 59, so a brush's index
    ''' cannot be worked out from its place in an alphabetical color list; read it from this
    ''' routine.
    ''' </summary>
    Sub BruSet2()
        Bru2(0) = Brushes.AliceBlue
        Bru2(1) = Brushes.AntiqueWhite
        Bru2(2) = Brushes.Aqua
        Bru2(3) = Brushes.Aquamarine
        Bru2(4) = Brushes.Azure
        Bru2(5) = Brushes.Beige
        Bru2(6) = Brushes.Bisque
        Bru2(7) = Brushes.Black
        Bru2(8) = Brushes.BlanchedAlmond
        Bru2(9) = Brushes.Blue
        Bru2(10) = Brushes.BlueViolet
        Bru2(11) = Brushes.Brown
        Bru2(12) = Brushes.BurlyWood
        Bru2(13) = Brushes.CadetBlue
        Bru2(14) = Brushes.Chartreuse
        Bru2(15) = Brushes.Chocolate
        Bru2(16) = Brushes.Coral
        Bru2(17) = Brushes.CornflowerBlue
        Bru2(18) = Brushes.Cornsilk
        Bru2(19) = Brushes.Crimson
        Bru2(20) = Brushes.Cyan
        Bru2(21) = Brushes.DarkBlue
        Bru2(22) = Brushes.DarkCyan
        Bru2(23) = Brushes.DarkGoldenrod
        Bru2(24) = Brushes.DarkGray
        Bru2(25) = Brushes.DarkGreen
        Bru2(26) = Brushes.DarkKhaki
        Bru2(27) = Brushes.DarkMagenta
        Bru2(28) = Brushes.DarkOliveGreen
        Bru2(29) = Brushes.DarkOrange
        Bru2(30) = Brushes.DarkOrchid
        Bru2(31) = Brushes.DarkRed
        Bru2(32) = Brushes.DarkSalmon
        Bru2(33) = Brushes.DarkSeaGreen
        Bru2(34) = Brushes.DarkSlateBlue
        Bru2(35) = Brushes.DarkSlateGray
        Bru2(36) = Brushes.DarkTurquoise
        Bru2(37) = Brushes.DarkViolet
        Bru2(38) = Brushes.DeepPink
        Bru2(39) = Brushes.DeepSkyBlue
        Bru2(40) = Brushes.DimGray
        Bru2(41) = Brushes.DodgerBlue
        Bru2(42) = Brushes.Firebrick
        Bru2(43) = Brushes.FloralWhite
        Bru2(44) = Brushes.ForestGreen
        Bru2(45) = Brushes.Fuchsia
        Bru2(46) = Brushes.Gainsboro
        Bru2(47) = Brushes.GhostWhite
        Bru2(48) = Brushes.Gold
        Bru2(49) = Brushes.Goldenrod
        Bru2(50) = Brushes.Gray
        Bru2(51) = Brushes.Green
        Bru2(52) = Brushes.GreenYellow
        Bru2(53) = Brushes.Honeydew
        Bru2(54) = Brushes.HotPink
        Bru2(55) = Brushes.IndianRed
        Bru2(56) = Brushes.Indigo
        Bru2(57) = Brushes.Ivory
        Bru2(58) = Brushes.Khaki
        Bru2(59) = Brushes.Khaki
        Bru2(60) = Brushes.Lavender
        Bru2(61) = Brushes.LavenderBlush
        Bru2(62) = Brushes.LawnGreen
        Bru2(63) = Brushes.LemonChiffon
        Bru2(64) = Brushes.LightBlue
        Bru2(65) = Brushes.LightCoral
        Bru2(66) = Brushes.LightCyan
        Bru2(67) = Brushes.LightGoldenrodYellow
        Bru2(68) = Brushes.LightGray
        Bru2(69) = Brushes.LightGreen
        Bru2(70) = Brushes.LightPink
        Bru2(71) = Brushes.LightSalmon
        Bru2(72) = Brushes.LightSeaGreen
        Bru2(73) = Brushes.LightSkyBlue
        Bru2(74) = Brushes.LightSlateGray
        Bru2(75) = Brushes.LightSteelBlue
        Bru2(76) = Brushes.LightYellow
        Bru2(77) = Brushes.Lime
        Bru2(78) = Brushes.LimeGreen
        Bru2(79) = Brushes.Linen
        Bru2(80) = Brushes.Magenta
        Bru2(81) = Brushes.Maroon
        Bru2(82) = Brushes.MediumAquamarine
        Bru2(83) = Brushes.MediumBlue
        Bru2(84) = Brushes.MediumOrchid
        Bru2(85) = Brushes.MediumPurple
        Bru2(86) = Brushes.MediumSeaGreen
        Bru2(87) = Brushes.MediumSlateBlue
        Bru2(88) = Brushes.MediumSpringGreen
        Bru2(89) = Brushes.MediumTurquoise
        Bru2(90) = Brushes.MediumVioletRed
        Bru2(91) = Brushes.MidnightBlue
        Bru2(92) = Brushes.MintCream
        Bru2(93) = Brushes.MistyRose
        Bru2(94) = Brushes.Moccasin
        Bru2(95) = Brushes.NavajoWhite
        Bru2(96) = Brushes.Navy
        Bru2(97) = Brushes.OldLace
        Bru2(98) = Brushes.Olive
        Bru2(99) = Brushes.OliveDrab
        Bru2(100) = Brushes.Orange
        Bru2(101) = Brushes.OrangeRed
        Bru2(102) = Brushes.Orchid
        Bru2(103) = Brushes.PaleGoldenrod
        Bru2(104) = Brushes.PaleGreen
        Bru2(105) = Brushes.PaleTurquoise
        Bru2(106) = Brushes.PaleVioletRed
        Bru2(107) = Brushes.PapayaWhip
        Bru2(108) = Brushes.PeachPuff
        Bru2(109) = Brushes.Peru
        Bru2(110) = Brushes.Pink
        Bru2(111) = Brushes.Plum
        Bru2(112) = Brushes.PowderBlue
        Bru2(113) = Brushes.Purple
        Bru2(114) = Brushes.Red
        Bru2(115) = Brushes.RosyBrown
        Bru2(116) = Brushes.RoyalBlue
        Bru2(117) = Brushes.SaddleBrown
        Bru2(118) = Brushes.Salmon
        Bru2(119) = Brushes.SandyBrown
        Bru2(120) = Brushes.SeaGreen
        Bru2(121) = Brushes.SeaShell
        Bru2(122) = Brushes.Sienna
        Bru2(123) = Brushes.Silver
        Bru2(124) = Brushes.SkyBlue
        Bru2(125) = Brushes.SlateBlue
        Bru2(126) = Brushes.SlateGray
        Bru2(127) = Brushes.Snow
        Bru2(128) = Brushes.SpringGreen
        Bru2(129) = Brushes.SteelBlue
        Bru2(130) = Brushes.Tan
        Bru2(131) = Brushes.Teal
        Bru2(132) = Brushes.Thistle
        Bru2(133) = Brushes.Tomato
        ' Index 134 holds Transparent, so anything painted with Bru2(134) leaves the surface
        ' unchanged.
        Bru2(134) = Brushes.Transparent
        Bru2(135) = Brushes.Turquoise
        Bru2(136) = Brushes.Violet
        Bru2(137) = Brushes.Wheat
        Bru2(138) = Brushes.White
        Bru2(139) = Brushes.WhiteSmoke
        Bru2(140) = Brushes.Yellow
        Bru2(141) = Brushes.YellowGreen

    End Sub
    ''' <summary>
    ''' Seeds Color_Table entries 0 to 40 with fixed integers, then repeats them across the table.
    ''' The highest index written is 12 * 40 + 40 = 520, so Color_Table must hold at least 521
    ''' elements or the loop throws IndexOutOfRangeException.
    ''' </summary>
    Sub Color_Set()
        ' Every seed value lies between 5 and 140.
        Color_Table(0) = 140
        Color_Table(1) = 124
        Color_Table(2) = 77
        Color_Table(3) = 116
        Color_Table(4) = 100
        Color_Table(5) = 75
        Color_Table(6) = 5
        Color_Table(7) = 10
        Color_Table(8) = 110
        Color_Table(9) = 114
        Color_Table(10) = 132
        Color_Table(11) = 30
        Color_Table(12) = 36
        Color_Table(13) = 40
        Color_Table(14) = 48
        Color_Table(15) = 50
        Color_Table(16) = 55
        Color_Table(17) = 60
        Color_Table(18) = 65
        Color_Table(19) = 70
        Color_Table(20) = 76
        Color_Table(21) = 80
        Color_Table(22) = 85
        Color_Table(23) = 90
        Color_Table(24) = 95
        Color_Table(25) = 100
        Color_Table(26) = 105
        Color_Table(27) = 110
        Color_Table(28) = 115
        Color_Table(29) = 120
        Color_Table(30) = 125
        Color_Table(31) = 130
        Color_Table(32) = 135
        Color_Table(33) = 139
        Color_Table(34) = 11
        Color_Table(35) = 16
        Color_Table(36) = 26
        Color_Table(37) = 36
        Color_Table(38) = 46
        Color_Table(39) = 56
        ' Entry 40 gets 103 here, but the loop's first step with i = 1 overwrites it with entry
        ' 0's value, 140.
        Color_Table(40) = 103

        ' Pass i writes entries i*40 through i*40+40, 41 slots at a stride of 40, so each pass's
        ' last slot is the next pass's first and the later pass wins. Pass i = 0 copies entries
        ' onto themselves. Afterwards every index k holds the seed at k mod 40; for example index
        ' 85 = 2*40+5 takes entry 5, which is 75, and index 80 takes entry 0, which is 140.
        For i As Integer = 0 To 12
            For j As Integer = 0 To 40
                Color_Table(i * 40 + j) = Color_Table(j)
            Next
        Next
        ' Must follow the loop or the copy would overwrite it: entry 481 (12 * 40 + 1) would
        ' otherwise hold entry 1's value, 124, and now holds 7.
        Color_Table(481) = 7
    End Sub
    ''' <summary>
    ''' Returns 1 when Name equals any of the first initcount entries of initpar and 0 otherwise, a
    ''' membership flag rather than a position. With initcount at 0 or below the loop does not run
    ''' and the result stays 0. String matching follows the project's Option Compare setting, as the
    ''' = operator does.
    ''' </summary>
    Function initGet(ByVal Name As String) As Integer
        Dim i As Integer
        initGet = 0
        ' Exits on the first match, so duplicate entries in initpar do not change the result.
        For i = 0 To initcount - 1
            If Name = initpar(i) Then
                initGet = 1
                Exit Function
            End If
        Next
        '未検出の場合
    End Function


    ''----------------------------------------'
    'SGAの領域名称より配列番号を求める(Origin)   
    ''----------------------------------------------
    Function GetSGANo(ByVal SGName As String) As Integer

        ' Linear search that returns the lowest index whose sgaOrig entry equals SGName.
        Dim i As Integer
        Dim wsgaorig As String

        ' The loop runs through sgaOrigCount inclusive, so sgaOrig must have an element at index
        ' sgaOrigCount.
        For i = 0 To sgaOrigCount
            wsgaorig = sgaOrig(i)
            If SGName = sgaOrig(i) Then
                GetSGANo = i
                Exit Function
            End If
        Next i

        ' Reached only when no entry matched. Since -1 is never a valid index, callers must check
        ' for it before using the result as an array subscript.
        GetSGANo = -1       '未検出の場合

    End Function

    ''----------------------------------------'
    'セグメントタイプより種別コード取得       
    ''----------------------------------------'
    Function GetSegCode(ByVal SegType As String) As Integer

        ' Codes: 1 for tables, their partitions and nested tables; 2 for indexes and index
        ' partitions; 3 for ROLLBACK; 4 for TYPE2 UNDO; 5 for the three LOB kinds; 6 for CACHE; 7
        ' for CLUSTER; 0 for anything else. Matching is exact and whole-string, so "INDEX
        ' SUBPARTITION" or lower-case "table" falls through to 0 under a binary compare. Or
        ' evaluates both sides, which costs only an extra string comparison here.
        If SegType = "TABLE" Or SegType = "TABLE PARTITION" Then
            GetSegCode = 1
            Exit Function
        End If

        ' Nested tables share code 1 with ordinary tables, so the result cannot tell them apart.
        If SegType = "NESTED TABLE" Then
            GetSegCode = 1
            Exit Function
        End If

        If SegType = "INDEX" Or SegType = "INDEX PARTITION" Then
            GetSegCode = 2
            Exit Function
        End If

        If SegType = "ROLLBACK" Then
            GetSegCode = 3
            Exit Function
        End If

        If SegType = "TYPE2 UNDO" Then
            GetSegCode = 4
            Exit Function
        End If

        ' Example: "LOB PARTITION" fails the earlier tests, matches the third comparison here and
        ' returns 5.
        If SegType = "LOBINDEX" Or SegType = "LOBSEGMENT" Or SegType = "LOB PARTITION" Then
            GetSegCode = 5
            Exit Function
        End If

        If SegType = "CACHE" Then
            GetSegCode = 6
            Exit Function
        End If

        ' Text that misses this last test too leaves through the default below with 0.
        If SegType = "CLUSTER" Then
            GetSegCode = 7
            Exit Function
        End If

        '未検出の場合
        GetSegCode = 0

    End Function

End Class

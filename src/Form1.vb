' Builds a five-sheet demonstration in the spread grid control and keeps its option panels in step
' with the sheet on show. Form1_Load runs the Init methods in a set order. Each method (apart from
' InitArray and InitSpans) first picks a sheet, then works through the control's shared Row, Col,
' Row2 and Col2 pointers, so every write lands wherever those pointers were last set. Event
' handlers then serve the grid at run time. The DTPicker custom cell type is routed to
' DateTimePicker1, owner-drawn cells are painted, MINIMUM and MAXIMUM are computed, and virtual
' rows are fed from rowNames. SheetChanging shows the panel for the new sheet, and that panel's
' controls re-sort, refresh virtual mode or switch merging.
Imports FPSpreadADO
Imports System.Runtime.InteropServices
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing


Public Class Form1

    ''' <summary>
    ''' Builds the lookup table that spread_QueryData reads, where entry n supplies the column-2
    ''' text of virtual row n. Repeated names such as "Brett" at 0 and 155 are kept, because each
    ''' row shows only its own entry.
    ''' </summary>
    Public Sub InitArray()
        ' An upper bound of 213 gives 214 slots, indexes 0 to 213. This is why VirtualMaxRows in
        ' InitVirtual is 213.
        Dim names(213) As String
        names(0) = "abe"
        names(1) = "Brett"
        names(2) = "joe"
        names(3) = "ted"
        names(4) = "Nellie"
        names(5) = "josh"
        names(6) = "phil"
        names(7) = "Buy"
        names(8) = "sue"
        names(9) = "Susan"
        names(10) = "Edward"
        names(11) = "Sammy"
        names(12) = "Bill"
        names(13) = "Reggie"
        names(14) = "Uma"
        names(15) = "Robert"
        names(16) = "Julia"
        names(17) = "Kit"
        names(18) = "Rose"
        names(19) = "Hardy"
        names(20) = "Meryl"
        names(21) = "Dale"
        names(22) = "Trudy"
        names(23) = "Ginny"
        names(24) = "Samuel"
        names(25) = "Did"
        names(26) = "Paul"
        names(27) = "ned"
        names(28) = "Haley"
        names(29) = "Bobby"
        names(30) = "Jane"
        names(31) = "Don"
        names(32) = "Kevin"
        names(33) = "Greg"
        names(34) = "Scott"
        names(35) = "Chris"
        names(36) = "Marc"
        names(37) = "Teri"
        names(38) = "Kristin"
        names(39) = "Ronnie"
        names(40) = "Jim"
        names(41) = "Tammy"
        names(42) = "Sean"
        names(43) = "Rick"
        names(44) = "Terry"
        names(45) = "Brian"
        names(46) = "Elisa"
        names(47) = "Kirk"
        names(48) = "Earl"
        names(49) = "Vernon"
        names(50) = "Roger"
        names(51) = "Ginger"
        names(52) = "Alex"
        names(53) = "Alan"
        names(54) = "John"
        names(55) = "dave"
        names(56) = "sandy"
        names(57) = "al"
        names(58) = "Luke"
        names(59) = "Ben"
        names(60) = "Juniper"
        names(61) = "Victor"
        names(62) = "Sally"
        names(63) = "Cindy"
        names(64) = "Daphne"
        names(65) = "Ariel"
        names(66) = "Paula"
        names(67) = "Ozzie"
        names(68) = "Hariet"
        names(69) = "Han"
        names(70) = "Lando"
        names(71) = "Elwood"
        names(72) = "Alton"
        names(73) = "Chip"
        names(74) = "Kyle"
        names(75) = "Amanda"
        names(76) = "Kathy"
        names(77) = "Lou"
        names(78) = "Lynn"
        names(79) = "Joyce"
        names(80) = "Walter"
        names(81) = "Joey"
        names(82) = "Jay"
        names(83) = "Robby"
        names(84) = "Amanda"
        names(85) = "Theresa"
        names(86) = "Jennifer"
        names(87) = "Kelsey"
        names(88) = "Max"
        names(89) = "Ollie"
        names(90) = "Laurel"
        names(91) = "Simon"
        names(92) = "Arthur"
        names(93) = "Bo"
        names(94) = "Leigh"
        names(95) = "Shelton"
        names(96) = "Dollie"
        names(97) = "Geoff"
        names(98) = "janice"
        names(99) = "belinda"
        names(100) = "Margaret"
        names(101) = "Fred"
        names(102) = "Barney"
        names(103) = "Abu"
        names(104) = "Harry"
        names(105) = "Lester"
        names(106) = "Doug"
        names(107) = "Arnold"
        names(108) = "Bambi"
        names(109) = "Ellen"
        names(110) = "Paulina"
        names(111) = "helena"
        names(112) = "Archibald"
        names(113) = "Greta"
        names(114) = "Dizzy"
        names(115) = "You"
        names(116) = "Nikki"
        names(117) = "Libby"
        names(118) = "June"
        names(119) = "Matt"
        names(120) = "Trevor"
        names(121) = "Lily"
        names(122) = "Carrie"
        names(123) = "Morgan"
        names(124) = "Hagar"
        names(125) = "Mandy"
        names(126) = "Tina"
        names(127) = "Farpoint"
        names(128) = "Olgie"
        names(129) = "Red"
        names(130) = "Joseph"
        names(131) = "Get"
        names(132) = "Harmony"
        names(133) = "Carl"
        names(134) = "Nancy"
        names(135) = "Veronica"
        names(136) = "Oscar"
        names(137) = "Dwight"
        names(138) = "Edwin"
        names(139) = "Barry"
        names(140) = "Nicholas"
        names(141) = "Everett"
        names(142) = "Beverly"
        names(143) = "Ty"
        names(144) = "Iris"
        names(145) = "Rosalita"
        names(146) = "Andrew"
        names(147) = "Henry"
        names(148) = "Ronald"
        names(149) = "Humphrey"
        names(150) = "Tyler"
        names(151) = "Jonathon"
        names(152) = "Alexander"
        names(153) = "Val"
        names(154) = "Kendrick"
        names(155) = "Brett"
        names(156) = "Nina"
        names(157) = "Kasandra"
        names(158) = "Zeus"
        names(159) = "Omar"
        names(160) = "Grace"
        names(161) = "Malik"
        names(162) = "Joy"
        names(163) = "Otto"
        names(164) = "Lyle"
        names(165) = "Ursula"
        names(166) = "Theo"
        names(167) = "Anita"
        names(168) = "Lulu"
        names(169) = "Ryne"
        names(170) = "Derek"
        names(171) = "Wade"
        names(172) = "Mel"
        names(173) = "Tino"
        names(174) = "Kenneth"
        names(175) = "Jayson"
        names(176) = "Douglas"
        names(177) = "Harper"
        names(178) = "Eunice"
        names(179) = "Candi"
        names(180) = "Ellen"
        names(181) = "Frasier"
        names(182) = "Niles"
        names(183) = "Vincent"
        names(184) = "Peggy"
        names(185) = "Russell"
        names(186) = "Horace"
        names(187) = "Ginger"
        names(188) = "Eileen"
        names(189) = "Ned"
        names(190) = "Thomas"
        names(191) = "Bruce"
        names(192) = "Wendy"
        names(193) = "Jack"
        names(194) = "Lester"
        names(195) = "Jody"
        names(196) = "Cody"
        names(197) = "Marcel"
        names(198) = "Burton"
        names(199) = "Ethel"
        names(200) = "Crystal"
        names(201) = "Virginia"
        names(202) = "Allison"
        names(203) = "Bernhard"
        names(204) = "Debbie"
        names(205) = "Donnel"
        names(206) = "Madison"
        names(207) = "Mia"
        names(208) = "Virgil"
        names(209) = "Norma"
        names(210) = "Benson"
        names(211) = "Lorna"
        names(212) = "Stanley"
        names(213) = "Marvin"

        ' QueryData reads rowNames(row) directly, so this must run before virtual mode requests any
        ' rows.
        rowNames = names

    End Sub

    ''' <summary>
    ''' Builds the formula sheet. Columns B and C hold numbers, column D holds one formula per row,
    ''' column A shows the text of each formula, and column E holds notes. Row 5 is left open for
    ''' the user's own formula.
    ''' </summary>
    Private Sub InitFormulas()
        ' Every property set after this applies to sheet 5. SheetChanging case 5 shows
        ' formulaPanel for this sheet.
        spread.Sheet = 5

        ' The name must be defined before any formula refers to it. Here HALFB1 evaluates to 0.5
        ' times B1, which is 1.5 once B1 holds 3.
        spread.SetCustomName("HALFB1", "0.5*B1")

        ' Lets the user type formulas into cells, which the note in row 5 invites.
        spread.AllowUserFormulas = True

        spread.MaxRows = 12
        spread.MaxCols = 5

        ' Row 0 is the column header row, so these texts label columns A and D.
        spread.Row = 0
        spread.Col = 1
        spread.Text = "Formula"
        spread.Col = 4
        spread.Text = "Result"

        ' Row -1 with Col 1 applies the static-text type to all of column 1, where the formula
        ' strings are copied later.
        spread.Row = -1
        spread.Col = 1
        spread.CellType = CellTypeConstants.CellTypeStaticText
        ' The block is B1:D5. BlockMode must be on for CellType to cover the whole Row..Row2 by
        ' Col..Col2 range. It is switched off again so later writes touch only the single current
        ' cell.
        spread.Row = 1
        spread.Col = 2
        spread.Row2 = 5
        spread.Col2 = 4
        spread.BlockMode = True
        spread.CellType = CellTypeConstants.CellTypeNumber
        spread.BlockMode = False

        spread.set_ColWidth(1, 14)
        spread.set_ColWidth(2, 6)
        spread.set_ColWidth(3, 6)
        spread.set_ColWidth(4, 6)

        ' Clip pastes into B1:C5. A tab moves to the next column and a carriage return to the next
        ' row, so row 1 gets 3 and 4, row 2 gets 5 and 6, row 3 gets 7 and 8, row 4 gets 9 and 10,
        ' and row 5 gets 1 and 2.
        spread.Row = 1
        spread.Col = 2
        spread.Row2 = 5
        spread.Col2 = 3
        spread.Clip = "3.00" & Chr(9) & "4.00" & Chr(13) & "5.00" & Chr(9) & "6.00" & Chr(13) & "7.00" & Chr(9) & "8.00" & Chr(13) & "9.00" & Chr(9) & "10.00" & Chr(13) & "1.00" & Chr(9) & "2.00"

        spread.Col = 4
        spread.Row = 1

        ' With MaxCols 5, ColNumberToLetter(4) gives column D, so lastCell is "D5" and the formula
        ' in D1 becomes SUM(B2:D5).
        Dim lastCell As String = spread.ColNumberToLetter(spread.MaxCols - 1) & 5
        spread.Formula = "SUM(B2:" & lastCell & ")"

        spread.Row = 2
        ' With the values pasted above, B2*C2+HALFB1 is 5*6+1.5, which is 31.5.
        spread.Formula = "B2*C2+HALFB1"

        ' Registers a function name with two parameters before a formula uses it. Evaluation is
        ' passed to spread_CustomFunction, which returns 7 for MINIMUM(7,8).
        spread.AddCustomFunction("MINIMUM", 2)
        spread.Row = 3
        spread.Formula = "MINIMUM(B3,C3)"

        spread.AddCustomFunction("MAXIMUM", 2)
        spread.Row = 4
        spread.Formula = "MAXIMUM(B4,C4)"

        ' Leaves D5 without a formula, so the user can type one in.
        spread.Row = 5
        spread.Formula = ""

        ' Reads back the formula text of D1 to D4 and writes it into column A of the same row, so
        ' each result sits beside the formula that made it. Row 5 is skipped because its formula
        ' is empty.
        spread.Row = 1
        spread.Col = 4
        Dim str1 As String = spread.Formula
        spread.Col = 1
        spread.Text = str1

        spread.Row = 2
        spread.Col = 4
        str1 = spread.Formula
        spread.Col = 1
        spread.Text = str1

        spread.Row = 3
        spread.Col = 4
        str1 = spread.Formula
        spread.Col = 1
        spread.Text = str1

        spread.Row = 4
        spread.Col = 4
        str1 = spread.Formula
        spread.Col = 1
        spread.Text = str1

        ' The notes go in column E. Row 3's note covers both custom functions, so row 4 gets none.
        spread.Col = 5
        spread.Row = 1
        spread.Text = "Basic built in formula."
        spread.Row = 2
        spread.Text = "This formula utilizes a custom name, HALFB1, within its routine."
        spread.Row = 3
        spread.Text = "MINIMUM and MAXIMUM are examples of Custom Functions."
        spread.Row = 5
        spread.Text = "Add your own formula into cell (B5) by typing an equal sign to enter formula mode."

        ' Widens column E to fit its longest note. This must come after the notes are written.
        spread.set_ColWidth(5, spread.get_MaxTextColWidth(5))
    End Sub

    ''' <summary>
    ''' Sets up sheet 4 as a two-column, read-only virtual grid. Its rows are never stored up front;
    ''' spread_QueryData supplies them on demand.
    ''' </summary>
    Private Sub InitVirtual()
        spread.Sheet = 4
        spread.MaxCols = 2
        ' With virtual mode on, the grid requests rows through spread_QueryData, so rowNames must
        ' already be filled.
        spread.VirtualMode = True
        ' This must not exceed the last index of rowNames (213), because QueryData indexes it by row
        ' number. VirtualRows 20 and VirtualOverlap 5 are the same values the VRows and VOverlap
        ' boxes start with, so the panel matches the grid at start.
        spread.VirtualMaxRows = 213
        spread.VirtualRows = 20
        spread.VirtualOverlap = 5
        ' Turns on the special vertical scroll bar for this sheet. SheetChanging sets
        ' VScrollSpecial to True only for sheet 4 and to False for sheets 1, 2, 3 and 5.
        spread.VScrollSpecial = True
        spread.VScrollSpecialType = VScrollSpecialTypeConstants.VScrollSpecialTypeDefault
        spread.AutoSize = True
        spread.VisibleCols = 2
        spread.VisibleRows = 10
        ' Read-only mode keeps the user from editing the cells that spread_QueryData writes.
        spread.OperationMode = OperationModeConstants.OperationModeReadOnly
        spread.VisibleCols = 2
        spread.VisibleRows = 10
        spread.AutoSize = True
        spread.ScrollBars = ScrollBarsConstants.ScrollBarsVertical

    End Sub

    ''' <summary>
    ''' Builds the cell-type sheet. Columns 1 and 3 hold labels, and columns 2 and 4 hold one sample
    ''' cell per row. Each sample sets Row, then CellType, then its Type properties and Text, so
    ''' each setting applies to that single cell.
    ''' </summary>
    Private Sub InitCellTypes()
        spread.Sheet = 2
        spread.MaxRows = 7
        spread.MaxCols = 4
        ' Row -1 targets every row of column 1, and later of column 3. The label columns become
        ' centred static text with a shadow.
        spread.Row = -1
        spread.Col = 1
        spread.CellType = CellTypeConstants.CellTypeStaticText
        spread.TypeHAlign = TypeHAlignConstants.TypeHAlignCenter
        spread.TypeVAlign = TypeVAlignConstants.TypeVAlignCenter
        spread.TypeTextShadow = True
        spread.Col = 3
        spread.CellType = CellTypeConstants.CellTypeStaticText
        spread.TypeHAlign = TypeHAlignConstants.TypeHAlignCenter
        spread.TypeVAlign = TypeVAlignConstants.TypeVAlignCenter
        spread.TypeTextShadow = True

        ' A one-column block over rows 1 to 7, so each carriage-return-separated label fills one
        ' row of column 1. Column 3 gets its own list the same way.
        spread.Row = 1
        spread.Col = 1
        spread.Row2 = 7
        spread.Col2 = 1
        spread.Clip = "Date" & Chr(13) & "Edit" & Chr(13) & "Currency" & Chr(13) & "Number" & Chr(13) & "Percent" & Chr(13) & "PIC(Mask)" & Chr(13) & "Static text"
        spread.Col = 3
        spread.Col2 = 3
        spread.Clip = "Time" & Chr(13) & "Button" & Chr(13) & "Combo Box" & Chr(13) & "Picture" & Chr(13) & "Check Box" & Chr(13) & "Owner-drawn" & Chr(13) & "*NEW* Custom"

        spread.Col = 2
        spread.Row = 1
        spread.CellType = CellTypeConstants.CellTypeDate
        spread.TypeDateCentury = False
        spread.TypeHAlign = 0
        spread.TypeSpin = False
        spread.TypeDateFormat = TypeDateFormatConstants.TypeDateFormatMMDDYY
        ' Both limits are written as eight digits, month, day and four-digit year. The sample date
        ' 12/23/2008 lies between them.
        spread.TypeDateMin = "01011900"
        spread.TypeDateMax = "12312199"
        spread.TypeDateCentury = True
        spread.Text = "12/23/2008"

        spread.Row = 2
        spread.CellType = CellTypeConstants.CellTypeEdit
        spread.TypeEditLen = 255
        spread.Text = "Type in me"

        spread.Row = 3
        spread.CellType = CellTypeConstants.CellTypeCurrency
        ' Currency limits of -9999 to 9999. The sample value 1000.00 lies inside them.
        spread.TypeCurrencyMin = -9999
        spread.TypeCurrencyMax = 9999
        spread.Text = "1000.00"

        spread.Row = 4
        spread.CellType = CellTypeConstants.CellTypeNumber
        spread.TypeNumberMax = 9999
        spread.TypeNumberMin = -9999
        spread.Text = "1234"

        spread.Row = 5
        spread.CellType = CellTypeConstants.CellTypePercent
        spread.TypePercentMax = 100
        spread.TypePercentMin = 0.1
        spread.Text = 0.25


        spread.Row = 6
        spread.CellType = CellTypeConstants.CellTypePic
        ' The mask holds ten digit positions. The sample "(123) 456-7890" fills all of them.
        spread.TypePicMask = "(999) 999-9999"
        spread.Text = "(123) 456-7890"

        spread.Row = 7
        spread.CellType = CellTypeConstants.CellTypeStaticText
        spread.Text = "&static text celltype."
        spread.TypeTextPrefix = True
        spread.TypeTextWordWrap = True

        spread.Col = 4
        spread.Row = 1
        spread.CellType = CellTypeConstants.CellTypeTime
        spread.TypeTime24Hour = 0
        spread.TypeTimeSeconds = False
        spread.TypeTimeSeparator = 58
        spread.Text = "01:23 am"

        spread.Row = 2
        ' Column 4 samples reuse rows 1 to 7. A row height applies to the whole row, so raising
        ' row 2 to 35 also raises the edit cell in column 2.
        spread.CellType = CellTypeConstants.CellTypeButton
        spread.TypeButtonText = "Press me"
        spread.set_RowHeight(2, 35)

        spread.Row = 3
        spread.CellType = CellTypeConstants.CellTypeComboBox
        ' The combo box list is tab-separated, giving three entries.
        spread.TypeComboBoxList = "Item1" & Chr(9) & "Item2" & Chr(9) & "Item3"

        spread.Row = 4
        spread.CellType = CellTypeConstants.CellTypePicture
        ' The picture is centred and stretched with its scale kept, inside row 4, which is then
        ' raised to 45.
        spread.TypePictCenter = True
        spread.TypePictStretch = True
        spread.TypePictMaintainScale = True
        ' The image is loaded from the files folder beside the program. If the file is missing,
        ' Image.FromFile throws and the rest of this method and of Form1_Load does not run.
        spread.TypePictPicture = _
            System.Drawing.Image.FromFile(System.IO.Path.Combine( _
            AppDomain.CurrentDomain.BaseDirectory, "files", "cover.jpg"))
        spread.set_RowHeight(4, 45)

        spread.Row = 5
        spread.CellType = CellTypeConstants.CellTypeCheckBox
        spread.TypeCheckText = "Check me"

        spread.Row = 6
        ' STYLE_ELLIPSE selects the ellipse branch in spread_DrawItem, which also draws the cell's
        ' text centred.
        spread.CellType = CellTypeConstants.CellTypeOwnerDrawn
        spread.TypeOwnerDrawStyle = STYLE_ELLIPSE


        spread.set_RowHeight(12, 15)
        spread.Text = "Ellipse"

        spread.set_RowHeight(6, 60)

        ' Registers the custom type name before a cell uses it. Every CT event handler picks out
        ' these cells by comparing e.name with "DTPicker", so renaming the type means changing all
        ' of those checks.
        spread.AddCustomCellType("DTPicker", True, True, True, False)
        spread.Row = 7
        spread.CellType = CellTypeConstants.CellTypeCustom
        ' Ties row 7 of column 4 to the registered type. Its editing goes to DateTimePicker1 and
        ' its painting to Draw_DTPicker.
        spread.TypeCustomName = "DTPicker"
        spread.Text = "10/25/1971"

        ' Row 7 gets the height of its tallest text. Columns 2 and 4 are made wider than the label
        ' columns to hold the sample editors.
        spread.set_RowHeight(7, spread.get_MaxTextRowHeight(7))
        spread.set_ColWidth(1, 12)
        spread.set_ColWidth(2, 25)
        spread.set_ColWidth(3, 12)
        spread.set_ColWidth(4, 25)
    End Sub

    ''' <summary>
    ''' Builds the sorting sheet. It holds 14 customer records across five columns, which are sorted
    ''' at once by last name, then first name, then customer number, and the columns are then fitted
    ''' to their text.
    ''' </summary>
    Private Sub InitSorting()
        spread.Sheet = 3

        spread.MaxRows = 14
        spread.MaxCols = 5

        ' Row -1 gives all of column 3 the number type with no decimal places, so customer numbers
        ' are held as whole numbers.
        spread.Row = -1
        spread.Col = 3
        spread.CellType = CellTypeConstants.CellTypeNumber
        spread.TypeNumberDecPlaces = 0

        ' Sets the target block to A1:E14, which the Clip below fills.
        spread.Col = 1
        spread.Col2 = 5
        spread.Row = 1
        spread.Row2 = 14

        ' Records are built as one string, with a tab between fields and a carriage return between
        ' records. This is the same layout Clip reads in InitFormulas.
        Dim str1 As String = "Adams" & Chr(9) & "John" & Chr(9) & "3" & Chr(9) & "Poughquag" & Chr(9) & "New York"
        str1 &= Chr(13) & "Jones" & Chr(9) & "Bobby" & Chr(9) & "664" & Chr(9) & "Steubenville" & Chr(9) & "Ohio" & Chr(13) & _
                "Ed" & Chr(9) & "Mr." & Chr(9) & "321" & Chr(9) & "HayTown" & Chr(9) & "Nebraska" & Chr(13) & _
                "Adams" & Chr(9)
        str1 &= "Fester" & Chr(9) & "8" & Chr(9) & "Amityville" & Chr(9) & "New York" & Chr(13)
        str1 &= "Clinton" & Chr(9) & "William" & Chr(9) & "907" & Chr(9) & "Little Rock" & Chr(9) & "Arkansas" & Chr(10) & Chr(13)
        str1 &= "Z" & Chr(9) & "E" & Chr(9) & "111" & Chr(9) & "Compton" & Chr(9) & "California" & Chr(13) & _
                "Armstrong" & Chr(9) & "Neil" & Chr(9) & "43" & Chr(9) & "Crater Lake" & Chr(9) & "Oregon" & Chr(10) & Chr(13) & _
                "Flinstone" & Chr(9) & "Fred" & Chr(9) & "97" & Chr(9) & "Bedrock" & Chr(9) & "Minnesota" & Chr(13)
        str1 &= "Adams" & Chr(9) & "Jack" & Chr(9) & "6" & Chr(9) & "Raleigh" & Chr(9) & "North Carolina"
        str1 &= Chr(13) & "Jones" & Chr(9) & "William" & Chr(9) & "4657" & Chr(9) & "Raleigh" & Chr(9) & "North Carolina" & Chr(13)
        str1 &= "Clinton" & Chr(9) & "Hillary" & Chr(9) & "99" & Chr(9) & "Little Rock" & Chr(9) & "Arkansas" & _
        Chr(10) & Chr(13) & _
        "Adams" & Chr(9) & "John" & Chr(9) & "4" & Chr(9) & "Syracuse" & Chr(9) & "New York" & _
        Chr(10) & Chr(13) & _
        "Jones" & Chr(9) & "Jack" & Chr(9) & "512" & Chr(9) & "Raleigh" & Chr(9) & "North Carolina" & _
        Chr(10) & Chr(13) & _
        "Adams" & Chr(9) & "Bob" & Chr(9) & "43" & Chr(9) & "Atlanta" & Chr(9) & "Georgia"

        spread.Clip = str1

        spread.Row = 0
        spread.Col = 1
        spread.Text = "Last Name"
        spread.Col = 2
        spread.Text = "First Name"
        spread.Col = 3
        spread.Text = "Customer #"

        spread.Col = 4
        spread.Text = "City"
        spread.Col = 5
        spread.Text = "State"

        ' Sorting by row reorders whole rows. Key 1 is column 1, key 2 is column 2 and key 3 is
        ' column 3, all ascending. For example, the Adams rows end up as Bob, Fester, Jack, John
        ' 3, then John 4.
        spread.SortBy = SortByConstants.SortByRow
        spread.set_SortKey(1, 1)
        spread.set_SortKey(2, 2)
        spread.set_SortKey(3, 3)

        spread.set_SortKeyOrder(1, SortKeyOrderConstants.SortKeyOrderAscending)
        spread.set_SortKeyOrder(2, SortKeyOrderConstants.SortKeyOrderAscending)
        spread.set_SortKeyOrder(3, SortKeyOrderConstants.SortKeyOrderAscending)

        ' Col 1 to 5 with Row and Row2 at -1 selects every row of the five columns as the sort
        ' range. Setting Action to ActionSort then performs the sort.
        spread.Col = 1
        spread.Col2 = 5
        spread.Row = -1
        spread.Row2 = -1
        spread.Action = ActionConstants.ActionSort
        spread.ScrollBars = ScrollBarsConstants.ScrollBarsVertical

        ' Runs after the sort, on the current sheet 3.
        SetColWidths()
    End Sub

    ''' <summary>
    ''' Builds a grade table on whichever sheet is active when it runs. It has two header rows, six
    ''' exam columns and seven rows, and two spans join cells into single blocks.
    ''' </summary>
    Private Sub InitSpans()
        spread.MaxRows = 7
        spread.MaxCols = 6

        ' Two header rows let "Overall Grades" sit above the Exam1 to Exam6 headers.
        spread.ColHeaderRows = 2

        spread.Row = -1000
        spread.Col = 1
        spread.Text = "Overall Grades"
        ' AddCellSpan takes a column, a row, a column count and a row count. Here one row is
        ' joined across columns 1 to 6.
        spread.AddCellSpan(1, 0, 6, 1)
        spread.Col = 0
        spread.Row = 1
        spread.Text = "Math"
        spread.Col = 0
        spread.Row = 2
        spread.Text = "PE"
        spread.Col = 0
        spread.Row = 3
        spread.Text = "LIT"
        spread.Col = 0
        spread.Row = 4
        spread.Text = "SS"
        spread.Col = 0
        spread.Row = 5
        spread.Text = " "
        spread.Col = 0
        spread.Row = 6
        spread.Text = " "
        spread.Col = 0
        spread.Row = 7
        spread.Text = " "

        spread.Row = -999
        spread.Col = 1
        spread.Text = "Exam1"
        spread.Col = 2
        spread.Text = "Exam2"
        spread.Col = 3
        spread.Text = "Exam3"
        spread.Col = 4
        spread.Text = "Exam4"
        spread.Col = 5
        spread.Text = "Exam5"
        spread.Col = 6
        spread.Text = "Exam6"

        ' Fills the grade letters for rows 1 to 4 in columns 1 to 3. Columns 4 to 6 are left for
        ' the span below.
        spread.Col = 2
        spread.Row = 1
        spread.Text = "B"
        spread.Col = 3
        spread.Row = 1
        spread.Text = "C"
        spread.Col = 1
        spread.Row = 1
        spread.Text = "A"
        spread.Col = 1
        spread.Row = 2
        spread.Text = "A"
        spread.Col = 1
        spread.Row = 3
        spread.Text = "B"
        spread.Col = 1
        spread.Row = 4
        spread.Text = "B"
        spread.Col = 2
        spread.Row = 2
        spread.Text = "D"
        spread.Col = 2
        spread.Row = 3
        spread.Text = "C"
        spread.Col = 3
        spread.Row = 2
        spread.Text = "D"
        spread.Col = 3
        spread.Row = 3
        spread.Text = "B"
        spread.Col = 2
        spread.Row = 4
        spread.Text = "A"
        spread.Col = 3
        spread.Row = 4
        spread.Text = "A"
        ' The text and alignment are set on cell (4,1), the top-left cell of the span added next,
        ' so they show across the joined block.
        spread.Col = 4
        spread.Row = 1
        spread.Text = "Next Quarter"
        spread.TypeHAlign = TypeHAlignConstants.TypeHAlignCenter
        spread.TypeVAlign = TypeVAlignConstants.TypeVAlignCenter

        ' Joins three columns and seven rows, columns 4 to 6 and rows 1 to 7, into one cell that
        ' shows "Next Quarter".
        spread.AddCellSpan(4, 1, 3, 7)
    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters. InitArray fills rowNames before InitVirtual turns on virtual mode.
        ' InitSpans sets no Sheet, so it must run while the starting sheet is still active, before the other
        ' Init calls switch sheets.
        InitArray()
        InitSpans()
        InitCellTypes()
        InitVirtual()
        InitFormulas()
        InitSorting()

        ' All five panels are put in the same spot, 2 pixels below the grid and flush with its
        ' left edge. SheetChanging shows only one of them for each of sheets 1 to 5, which keeps
        ' them from overlapping.
        formulaPanel.Top = spread.Bottom + 2
        sortPanel.Top = spread.Bottom + 2
        virtualPanel.Top = spread.Bottom + 2
        cellPanel.Top = spread.Bottom + 2

        formulaPanel.Left = spread.Left
        sortPanel.Left = spread.Left
        virtualPanel.Left = spread.Left
        cellPanel.Left = spread.Left

        spanPanel.Top = spread.Bottom + 2
        spanPanel.Left = spread.Left



    End Sub

    ''' <summary>
    ''' One DateTimePicker1 serves as the editor for every DTPicker cell. Its Value moves in through
    ''' spread_CTSetValue and out through spread_CTGetEditorValue.
    ''' </summary>
    Private Sub spread_CTCreateEditorControl(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTCreateEditorControlEvent) Handles spread.CTCreateEditorControl
        If e.name = "DTPicker" Then
            e.editorControl = DateTimePicker1
        End If
    End Sub

    ''' <summary>
    ''' No renderer control is supplied. DTPicker cells are drawn by spread_CTPaintCell through
    ''' Draw_DTPicker instead.
    ''' </summary>
    Private Sub spread_CTCreateRendererControl(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTCreateRendererControlEvent) Handles spread.CTCreateRendererControl

    End Sub


    ''' <summary>
    ''' Returns the picker's date as the cell's new value when editing ends.
    ''' </summary>
    Private Sub spread_CTGetEditorValue(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTGetEditorValueEvent) Handles spread.CTGetEditorValue

        If e.name = "DTPicker" Then
            e.value = DateTimePicker1.Value
        End If
    End Sub

    ''' <summary>
    ''' Sizes the cell from the picker, using its current height and its preferred width.
    ''' </summary>
    Private Sub spread_CTGetPreferredSize(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTGetPreferredSizeEvent) Handles spread.CTGetPreferredSize
        If e.name = "DTPicker" Then
            e.preferredHeight = DateTimePicker1.Height
            e.preferredWidth = DateTimePicker1.PreferredSize.Width
        End If
    End Sub

    ''' <summary>
    ''' Id 1 is the drop-down band found by spread_CTIsReservedLocation and gets the arrow cursor.
    ''' Every other id gets the cross. Each call also changes CursorStyle for the whole control.
    ''' </summary>
    Private Sub spread_CTGetReservedCursor(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTGetReservedCursorEvent) Handles spread.CTGetReservedCursor
        If (e.reservedCursorId = 1) Then
            e.reservedCursor = LoadCursor(0, IDC_ARROW)
            spread.CursorStyle = FPSpreadADO.CursorStyleConstants.CursorStyleArrow
        Else
            e.reservedCursor = LoadCursor(0, IDC_CROSS)
            spread.CursorStyle = FPSpreadADO.CursorStyleConstants.CursorStyleDefault
        End If
    End Sub

    Private Sub spread_CTInitializeControl(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTInitializeControlEvent) Handles spread.CTInitializeControl

    End Sub

    ''' <summary>
    ''' Hit-tests the drop-down band. It is the same width, GetSystemMetrics(2), that Draw_DTPicker
    ''' uses for the button, so the cursor change matches what is painted. For example, with
    ''' cellRight 200 and a metric of 20, x 190 gives id 1 and x 150 gives id 2. Cells of other
    ''' types get no id set.
    ''' </summary>
    Private Sub spread_CTIsReservedLocation(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTIsReservedLocationEvent) Handles spread.CTIsReservedLocation
        If e.name = "DTPicker" Then
            If e.x > e.cellRight - GetSystemMetrics(2) Then
                e.reservedCursorId = 1
            Else
                e.reservedCursorId = 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts the edge coordinates to a Rectangle. For example, left 10, top 5, right 110 and
    ''' bottom 25 give a 100 by 20 rectangle.
    ''' </summary>
    Private Sub spread_CTPaintCell(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTPaintCellEvent) Handles spread.CTPaintCell

        Dim rc As New Rectangle(e.cellLeft, e.cellTop, e.cellRight - e.cellLeft, e.cellBottom - e.cellTop)

        If e.name = "DTPicker" Then
            ' Draw_DTPicker returns True on every path, so a DTPicker cell is always marked as
            ' painted by this handler.
            e.handled = Draw_DTPicker(e.hDC, e.value, e.appearance, rc)
        End If
    End Sub

    ''' <summary>
    ''' An empty value is not copied, because converting an empty string to Date would throw.
    ''' handled is set True for every custom type, not only DTPicker.
    ''' </summary>
    Private Sub spread_CTSetValue(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTSetValueEvent) Handles spread.CTSetValue
        If e.name = "DTPicker" Then
            If Len(e.value) > 0 Then
                DateTimePicker1.Value = CType(e.value, Date)
            End If
        End If
        e.handled = True
    End Sub

    ''' <summary>
    ''' Forwards the mouse message that starts editing to the picker's window, so the click that
    ''' opens the cell also acts on the picker.
    ''' </summary>
    Private Sub spread_CTStartEditing(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTStartEditingEvent) Handles spread.CTStartEditing

        ' A double-click is rewritten as a single button-down before forwarding, so the picker
        ' receives a plain press.
        If e.msg = WM_LBUTTONDBLCLK Then
            e.msg = WM_LBUTTONDOWN
        End If

        If e.name = "DTPicker" Then
            SendMessage(DateTimePicker1.Handle, e.msg, 1, e.lParam)
            e.handled = True
        End If
    End Sub

    ''' <summary>
    ''' Paints a DTPicker cell without a live control. The value text is drawn 2 pixels in from the
    ''' top-left corner in the picker's font. A themed combo drop-down button is drawn in the
    ''' right-hand band.
    ''' </summary>
    Private Function Draw_DTPicker(ByVal hdc As Long, ByVal Value As Object, ByVal app As CTAppearance, ByVal rc As Rectangle) As Boolean
        Dim textRect As New Rectangle(rc.Left + 2, rc.Top + 2, rc.Width, rc.Height)
        ' The button starts one pixel inside the band and ends at rc.Right. For example, with
        ' rc.Right 200 and a metric of 20, the button runs from x 181 with width 19.
        Dim buttonRect As New Rectangle(rc.Right - GetSystemMetrics(2) + 1, rc.Top, GetSystemMetrics(2) - 1, rc.Height)

        Dim g As Graphics = Graphics.FromHdc(hdc)
        g.DrawString(Value, DateTimePicker1.Font, Brushes.Black, textRect.Left, textRect.Top)

        ' The button is drawn with the visual-styles renderer, so its look follows the current
        ' Windows theme.
        Dim dropDownButtonNormal As VisualStyleElement = VisualStyleElement.ComboBox.DropDownButton.Normal
        Dim renderer As VisualStyleRenderer = New VisualStyleRenderer(dropDownButtonNormal)
        renderer.DrawBackground(g, buttonRect)
        ' The Graphics object was made from the caller's device context, so it is disposed here
        ' once drawing is done.
        g.Dispose()
        Return True
    End Function

    Private Sub spread_CTStopEditing(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CTStopEditingEvent) Handles spread.CTStopEditing
        If e.name = "DTPicker" Then
            Dim result As Integer
            ' A nonzero reply to DTM_MONTHCAL cancels the stop, so the cell stays in edit mode.
            Dim lResult As Long = SendMessage(DateTimePicker1.Handle, DTM_MONTHCAL, 0, result)
            If lResult > 0 Then
                e.cancel = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Serves both MINIMUM and MAXIMUM. It reads the two parameters, compares them and sets the
    ''' result through CFSetResult. e.status tells the grid whether the result is OK, empty or an
    ''' error.
    ''' </summary>
    Private Sub spread_CustomFunction(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_CustomFunctionEvent) Handles spread.CustomFunction

        Dim rv As Object

        ' Defaults to Empty. It stays Empty when either parameter is not OK, or when the parameter
        ' types match neither branch below.
        e.status = ValueStatusConstants.ValueStatusEmpty

        Dim status1 As ValueStatusConstants
        Dim status2 As ValueStatusConstants

        Dim type1 As ValueTypeConstants
        Dim type2 As ValueTypeConstants
        Dim val1 As Object = 0
        Dim val2 As Object = 0

        spread.CFGetParamInfo(1, type1, status1)
        spread.CFGetParamInfo(2, type2, status2)


        ' If either parameter's status is not OK, no result is set at all.
        If (status1 = ValueStatusConstants.ValueStatusOK And status2 = ValueStatusConstants.ValueStatusOK) Then
            If (type1 = ValueTypeConstants.ValueTypeLong And type2 = ValueTypeConstants.ValueTypeLong) Then
                val1 = spread.CFGetLongParam(1)
                val2 = spread.CFGetLongParam(2)
                e.status = ValueStatusConstants.ValueStatusOK
            ElseIf (type1 = ValueTypeConstants.ValueTypeDouble) Then
                val1 = spread.CFGetDoubleParam(1)
                val2 = spread.CFGetDoubleParam(2)
                e.status = ValueStatusConstants.ValueStatusOK
            End If

            ' Ties return the second value, which equals the first. For example, MAXIMUM(9,10)
            ' gives 10 and MINIMUM(7,8) gives 7.
            If (e.functionName = "MAXIMUM") Then
                If (val1 > val2) Then
                    rv = val1
                Else
                    rv = val2
                End If
            ElseIf (e.functionName = "MINIMUM") Then
                If (val1 < val2) Then
                    rv = val1
                Else
                    rv = val2
                End If
            Else
                ' Any other registered name yields 0 with Error status.
                rv = 0
                e.status = ValueStatusConstants.ValueStatusError
            End If

            spread.CFSetResult(rv)
        End If
    End Sub

    ''' <summary>
    ''' Paints owner-drawn cells. Twip coordinates are converted to pixels; for example, 1500 twips
    ''' at 15 twips per pixel is 100 pixels. A shape is chosen by e.style, and the cell's text is
    ''' drawn centred on top.
    ''' </summary>
    Private Sub spread_DrawItem(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_DrawItemEvent) Handles spread.DrawItem

        Dim rect As New System.Drawing.Rectangle
        rect.X = (e.left / VB6.TwipsPerPixelX())
        rect.Width = (e.right / VB6.TwipsPerPixelX() - rect.X)
        rect.Y = (e.top / VB6.TwipsPerPixelY())
        rect.Height = (e.bottom / VB6.TwipsPerPixelY() - rect.Y)

        ' Shrinks the rectangle by one pixel on every side, so the red outline stays inside the
        ' cell's borders.
        rect.Inflate(-1, -1)
        Dim g As Graphics = Graphics.FromHdc(e.hDC)
        If e.style = STYLE_ELLIPSE Then
            g.DrawEllipse(Pens.Red, rect)
        ElseIf e.style = STYLE_RECTANGLE Then
            g.DrawRectangle(Pens.Red, rect)
        ElseIf e.style = STYLE_ROUNDRECT Then

            ' Twelve points trace a rectangle whose corners are cut 5 pixels in, with a 2-pixel
            ' step at each corner, giving a rounded look.
            Dim points(11) As Point

            points(0).X = rect.X + 5
            points(0).Y = rect.Y
            points(1).X = rect.Right - 5
            points(1).Y = rect.Y
            points(2).X = rect.Right - 2
            points(2).Y = rect.Y + 2
            points(3).X = rect.Right
            points(3).Y = rect.Y + 5
            points(4).X = rect.Right
            points(4).Y = rect.Bottom - 5
            points(5).X = rect.Right - 2
            points(5).Y = rect.Bottom - 2
            points(6).X = rect.Right - 5
            points(6).Y = rect.Bottom
            points(7).X = rect.X + 5
            points(7).Y = rect.Bottom
            points(8).X = rect.X + 2
            points(8).Y = rect.Bottom - 2
            points(9).X = rect.X
            points(9).Y = rect.Bottom - 5
            points(10).X = rect.X
            points(10).Y = rect.Y + 5
            points(11).X = rect.X + 2
            points(11).Y = rect.Y + 2

            g.DrawPolygon(Pens.Red, points)
        ElseIf e.style = STYLE_FILLRECT Then
            g.FillRectangle(Brushes.Red, rect)
        End If

        ' Moves the grid's current cell to the one being drawn in order to read its text. Row and
        ' Col stay pointing there afterwards, which affects any code that relies on them.
        spread.Col = e.col
        spread.Row = e.row
        Dim format As New System.Drawing.StringFormat
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center
        g.DrawString(spread.Text, spread.Font, Brushes.Blue, rect, format)
        format.Dispose()
        g.Dispose()
    End Sub

    Private Sub spread_QueryData(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_QueryDataEvent) Handles spread.QueryData
        ' Fills rows e.row through e.row + rowsNeeded - 1. For example, starting at row 21 with 20
        ' needed fills rows 21 to 40, each with its row number in column 1 and rowNames(row) in
        ' column 2.
        ' rowsLoaded must count every row filled.
        For row As Integer = e.row To e.row + e.rowsNeeded - 1
            spread.Row = row
            spread.Col = 1
            spread.Text = row
            spread.Col = 2
            spread.Text = rowNames(row)
            e.rowsLoaded = e.rowsLoaded + 1
        Next
        ' After filling, the labels show the grid's current virtual top row and row count.
        VCurTop.Text = spread.VirtualCurTop
        VCurRowCnt.Text = spread.VirtualCurRowCount

    End Sub

    ''' <summary>
    ''' Switches sheets and shows the single panel that belongs to the new sheet. Sheet numbers
    ''' outside 1 to 5 change only the Sheet.
    ''' </summary>
    Private Sub spread_SheetChanging(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_SheetChangingEvent) Handles spread.SheetChanging
        ' Sheet is set first, so the VScrollSpecial setting below applies to the new sheet.
        spread.Sheet = e.newSheet

        Select Case e.newSheet
            Case 1
                spread.VScrollSpecial = False
                virtualPanel.Visible = False
                sortPanel.Visible = False
                formulaPanel.Visible = False
                cellPanel.Visible = False
                spanPanel.Visible = True
            Case 2
                spread.VScrollSpecial = False
                virtualPanel.Visible = False
                sortPanel.Visible = False
                formulaPanel.Visible = False
                cellPanel.Visible = True
                spanPanel.Visible = False
            Case 3
                spread.VScrollSpecial = False
                virtualPanel.Visible = False
                sortPanel.Visible = True
                formulaPanel.Visible = False
                cellPanel.Visible = False
                spanPanel.Visible = False
            Case 4
                spread.VScrollSpecial = True
                virtualPanel.Visible = True
                sortPanel.Visible = False
                formulaPanel.Visible = False
                cellPanel.Visible = False
                spanPanel.Visible = False
            Case 5
                spread.VScrollSpecial = False
                virtualPanel.Visible = False
                sortPanel.Visible = False
                formulaPanel.Visible = True
                cellPanel.Visible = False
                spanPanel.Visible = False

        End Select
    End Sub

    ''' <summary>
    ''' Refreshes the same two labels as spread_QueryData when buffered rows are dropped, but only
    ''' while the virtual panel is on show.
    ''' </summary>
    Private Sub spread_VirtualClearData(ByVal sender As Object, ByVal e As AxFPSpreadADO._DSpreadEvents_VirtualClearDataEvent) Handles spread.VirtualClearData
        If virtualPanel.Visible = True Then
            VCurTop.Text = spread.VirtualCurTop
            VCurRowCnt.Text = spread.VirtualCurRowCount
        End If
    End Sub

    ''' <summary>
    ''' The refresh reloads the virtual buffer at the new size. An empty or non-numeric box, as
    ''' while the user retypes it, is skipped. The designer setting the default text also fires
    ''' this while the panel is hidden, and the guard ignores that call.
    ''' </summary>
    Private Sub VOverlap_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VOverlap.TextChanged
        If virtualPanel.Visible = True AndAlso IsNumeric(VOverlap.Text) Then
            spread.VirtualOverlap = CLng(VOverlap.Text)
            spread.Action = ActionConstants.ActionVModeRefresh
        End If
    End Sub

    ''' <summary>
    ''' Uses the same guard and refresh as VOverlap_TextChanged, applied to VirtualRows.
    ''' </summary>
    Private Sub VRows_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VRows.TextChanged
        If virtualPanel.Visible = True AndAlso IsNumeric(VRows.Text) Then
            spread.VirtualRows = CLng(VRows.Text)
            spread.Action = ActionConstants.ActionVModeRefresh
        End If
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter

    End Sub

    ''' <summary>
    ''' Every sort key box and order button calls SortSpread. It rereads all the controls each time,
    ''' so the order of the user's changes does not matter.
    ''' </summary>
    Private Sub SortKey1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortKey1.TextChanged
        SortSpread()
    End Sub

    Private Sub SortKey2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortKey2.TextChanged
        SortSpread()
    End Sub

    Private Sub SortKey3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortKey3.TextChanged
        SortSpread()
    End Sub

    Private Sub SKO1A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SKO1A.Click
        SortSpread()
    End Sub

    Private Sub SKO1D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SKO1D.Click
        SortSpread()
    End Sub

    Private Sub SKO2A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SKO2A.Click
        SortSpread()
    End Sub

    Private Sub SKO2D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SKO2D.Click
        SortSpread()
    End Sub

    Private Sub SKO3A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SKO3A.Click
        SortSpread()
    End Sub

    Private Sub SKO3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SKO3D.Click
        SortSpread()
    End Sub

    ''' <summary>
    ''' Option1 selects row sorting. Any other state of the pair selects column sorting.
    ''' </summary>
    Private Sub Option1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.Click, Option2.Click
        SortSpread()
    End Sub

    ''' <summary>
    ''' Applies the sort panel's settings to the active sheet. sortPanel is shown only in
    ''' SheetChanging case 3, after Sheet is set to 3, so a visible panel means the sort lands on
    ''' the customer sheet.
    ''' </summary>
    Private Sub SortSpread()
        ' TextChanged also fires when the designer sets the default key texts, while the panel is
        ' still hidden. The guard keeps those calls from sorting, and it waits while a key box is
        ' empty or non-numeric.
        If sortPanel.Visible = True AndAlso IsNumeric(SortKey1.Text) AndAlso IsNumeric(SortKey2.Text) AndAlso IsNumeric(SortKey3.Text) Then
            If Option1.Checked Then
                spread.SortBy = SortByConstants.SortByRow
            Else
                spread.SortBy = SortByConstants.SortByCol
            End If
            ' Each key box gives a column number, or a row number when sorting by column. For
            ' example, keys 4, 1 and 3 sort by city, then last name, then customer number.
            spread.set_SortKey(1, CLng(SortKey1.Text))
            spread.set_SortKey(2, CLng(SortKey2.Text))
            spread.set_SortKey(3, CLng(SortKey3.Text))

            ' Each key is descending whenever its ascending button is not checked.
            If SKO1A.Checked Then
                spread.set_SortKeyOrder(1, SortKeyOrderConstants.SortKeyOrderAscending)
            Else
                spread.set_SortKeyOrder(1, SortKeyOrderConstants.SortKeyOrderDescending)
            End If

            If SKO2A.Checked Then
                spread.set_SortKeyOrder(2, SortKeyOrderConstants.SortKeyOrderAscending)
            Else
                spread.set_SortKeyOrder(2, SortKeyOrderConstants.SortKeyOrderDescending)
            End If

            If SKO3A.Checked Then
                spread.set_SortKeyOrder(3, SortKeyOrderConstants.SortKeyOrderAscending)
            Else
                spread.set_SortKeyOrder(3, SortKeyOrderConstants.SortKeyOrderDescending)
            End If

            ' Uses the same A-to-E, all-rows range as InitSorting.
            spread.Col = 1
            spread.Col2 = 5
            spread.Row = -1
            spread.Row2 = -1
            spread.Action = ActionConstants.ActionSort
        End If
    End Sub

    ''' <summary>
    ''' Gives each column of the active sheet the width of its longest text plus 4.
    ''' </summary>
    Sub SetColWidths()
        For i As Integer = 1 To spread.MaxCols
            spread.set_ColWidth(i, spread.get_MaxTextColWidth(i) + 4)
        Next i
    End Sub

    ''' <summary>
    ''' When checked, clicking a column header sorts by that column. Column -1 puts the ascending
    ''' sort indicator on the columns.
    ''' </summary>
    Private Sub autoSort_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles autoSort.CheckedChanged
        If autoSort.Checked Then
            spread.UserColAction = UserColActionConstants.UserColActionSort
            spread.set_ColUserSortIndicator(-1, ColUserSortIndicatorConstants.ColUserSortIndicatorAscending)
        Else
            spread.UserColAction = UserColActionConstants.UserColActionDefault
        End If
    End Sub

    ''' <summary>
    ''' Sets Sheet to 1, the grade table, then applies or clears row merging on each of rows 1 to
    ''' MaxRows. Sheet is left at 1 afterwards.
    ''' </summary>
    Private Sub rowMerge_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rowMerge.CheckedChanged
        spread.Sheet = 1
        Dim add As Boolean
        If rowMerge.Checked Then
            add = True
        Else
            add = False
        End If
        For i As Integer = 1 To spread.MaxRows
            spread.Row = i

            If add Then
                spread.RowMerge = FPSpreadADO.MergeConstants.MergeAlways
            Else
                spread.RowMerge = FPSpreadADO.MergeConstants.MergeNone
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does the same as rowMerge_CheckedChanged, but sets ColMerge on each of columns 1 to MaxCols
    ''' of sheet 1.
    ''' </summary>
    Private Sub colMerge_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles colMerge.CheckedChanged
        spread.Sheet = 1
        Dim add As Boolean
        If colMerge.Checked Then
            add = True
        Else
            add = False
        End If
        For i As Integer = 1 To spread.MaxCols
            spread.Col = i

            If add Then
                spread.ColMerge = FPSpreadADO.MergeConstants.MergeAlways
            Else
                spread.ColMerge = FPSpreadADO.MergeConstants.MergeNone
            End If
        Next
    End Sub

End Class

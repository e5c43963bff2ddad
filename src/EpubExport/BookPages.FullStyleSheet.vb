Namespace EpubExport
Partial Module BookPages

    ''' <summary>
    ''' Reads one stored style profile and returns the whole stylesheet as one string of 27 rules,
    ''' or Nothing if any step throws. rowIndex is a position in BookTable.Rows, not a key, so it
    ''' must lie between 0 and Rows.Count - 1 at the moment of the call; any other value ends in the
    ''' Catch block. One call reads 999 cells of that row: 27 selectors times 26 property values
    ''' (702), plus 11 unit cells for each selector (297). Every one of those column names has to
    ''' exist in the table, because a single unknown name throws.
    ''' </summary>
    Public Function BuildPageStylesheet(ByVal rowIndex As Integer) As String
        ' ruleTitle holds the label of one selector at a time. It gets its first value before any
        ' block reads it, and each later block overwrites it at its head, so after the body block
        ' it never again holds the body label. It is a local of the function, so it starts as
        ' Nothing on every call and no two calls share it.
        Dim ruleTitle As String = Nothing
        ' These are declared outside the Try block, and each one is later assigned the local array
        ' of its own block. Assigning an array copies only the reference, so bodyRule and body
        ' name the same array, and a write through either name is seen through both.
        Dim bodyRule, prefaceRule, pRule, imageRule, imagenoteRule, h1Rule, h2Rule, h3Rule, h4Rule, h5Rule, h6Rule, contentsRule, c1Rule, c2Rule, c3Rule, c4Rule, c5Rule, c6Rule, booknameRule, bookauRule, booktrRule, bookpubRule, titlepagemakerRule, titlepageRule, copyrightRule, sigRule, dateRule As String(,)
        ' Everything from fetching the row to joining the rules sits inside this one Try. A
        ' failure in any of the 27 blocks therefore discards every rule already built; there is no
        ' partial stylesheet, only the message box and Nothing.
        Try
            ' dr is the single profile row that all 999 reads below come from. It is looked up
            ' once and never changes during the call.
            Dim dr As DataRow
            ' Fields of a DataRow come back as Object. A database null arrives as DBNull.Value,
            ' whose ToString is an empty string, so an unset cell gives an empty value or unit
            ' below instead of an exception. A column name that is not in the table throws, which
            ' aborts the whole stylesheet.
            dr = BookTable.Rows(rowIndex)

            ' Loads the label for the body rule in the user's language. The culture is passed
            ' explicitly, so the language follows UiLocalizer.UiCulture rather than whatever
            ' culture the thread carries. ruleTitle is reused by every block. Each block must load
            ' its own key before writing its row 0, or that rule is labelled with the previous
            ' selector's title.
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorGeneral", Localization.UiLocalizer.UiCulture)
            'CSS:DIY New Array & method
            'body
            Dim body(26, 2) As String
            ' Row 0 has a different layout from rows 1 to 26. Column 0 holds the selector text,
            ' column 1 holds the localized label rather than a CSS value, and column 2 holds an
            ' empty string. All 27 blocks lay out row 0 this way, so BuildCssRule always receives
            ' the same shape: the selector at (0, 0), then property, value and unit triples in the
            ' rows below.
            body(0, 0) = "body" : body(0, 1) = ruleTitle : body(0, 2) = ""
            ' Value and unit are kept in separate columns. For example, bodyMargin-top holding "
            ' 1.5" and bodyMargin-topUnit holding "em " give "1.5" and "em" here. Trim removes
            ' only leading and trailing spaces, so spaces inside a value are kept. If a value
            ' column is typed as a number rather than text, ToString formats it with the current
            ' culture, and 1.5 can come out as "1,5" on a machine set to a comma-decimal culture.
            body(1, 0) = "margin-top" : body(1, 1) = Trim(dr("bodyMargin-top").ToString) : body(1, 2) = Trim(dr("bodyMargin-topUnit").ToString)
            ' Suppose bodyMargin-right holds "2" and bodyMargin-rightUnit holds "%". This row then
            ' ends as margin-right, "2", "%". If both cells are null, the row still exists: its
            ' property name is in column 0, followed by two empty strings.
            body(2, 0) = "margin-right" : body(2, 1) = Trim(dr("bodyMargin-right").ToString) : body(2, 2) = Trim(dr("bodyMargin-rightUnit").ToString)
            ' margin-bottom reads its value and its unit from two cells that are filled
            ' independently. Nothing here requires a unit when a value is present, or a value when
            ' a unit is present. A value of "1" with an empty unit cell reaches BuildCssRule as
            ' "1" and "".
            body(3, 0) = "margin-bottom" : body(3, 1) = Trim(dr("bodyMargin-bottom").ToString) : body(3, 2) = Trim(dr("bodyMargin-bottomUnit").ToString)
            ' margin-left is the fourth and last margin row. Rows 1 to 4 keep the side order top,
            ' right, bottom, left. The border width, style and colour groups further down keep
            ' that same side order within each group.
            body(4, 0) = "margin-left" : body(4, 1) = Trim(dr("bodyMargin-left").ToString) : body(4, 2) = Trim(dr("bodyMargin-leftUnit").ToString)
            ' line-height reads a unit column like the margins do. A unitless multiplier therefore
            ' needs an empty bodyline-heightUnit cell, and row 5 then carries an empty string in
            ' column 2.
            body(5, 0) = "line-height" : body(5, 1) = Trim(dr("bodyline-height").ToString) : body(5, 2) = Trim(dr("bodyline-heightUnit").ToString)
            ' font-family has no unit column. Column 2 is still set to an empty string rather than
            ' left alone, because an unassigned element of a String array holds Nothing. Every
            ' property without a unit in every block follows this rule.
            body(6, 0) = "font-family" : body(6, 1) = Trim(dr("bodyfont-family").ToString) : body(6, 2) = ""
            ' font-size is the only font row that reads a unit column. If bodyfont-size holds
            ' "0.9" and bodyfont-sizeUnit holds "em", row 7 becomes font-size, "0.9", "em". A
            ' keyword entered as the value with an empty unit cell passes through as the keyword
            ' followed by an empty string.
            body(7, 0) = "font-size" : body(7, 1) = Trim(dr("bodyfont-size").ToString) : body(7, 2) = Trim(dr("bodyfont-sizeUnit").ToString)
            ' font-weight takes its cell text as it stands. A numeric weight such as 700 has no
            ' unit column, so it lands in column 1 and column 2 stays empty.
            body(8, 0) = "font-weight" : body(8, 1) = Trim(dr("bodyfont-weight").ToString) : body(8, 2) = ""
            ' font-style is text only, like font-weight. A null cell gives an empty value, not an
            ' exception, so a profile row that leaves this cell empty still yields a fully
            ' assigned array.
            body(9, 0) = "font-style" : body(9, 1) = Trim(dr("bodyfont-style").ToString) : body(9, 2) = ""
            ' text-align has no unit. Every selector reads the same suffix, so the profile table
            ' needs 27 alignment columns, one per prefix, from bodytext-align through
            ' datetext-align.
            body(10, 0) = "text-align" : body(10, 1) = Trim(dr("bodytext-align").ToString) : body(10, 2) = ""
            ' text-indent reads a unit column, so a value entered with its unit already attached,
            ' plus a non-empty unit cell, yields both pieces side by side in this row.
            body(11, 0) = "text-indent" : body(11, 1) = Trim(dr("bodytext-indent").ToString) : body(11, 2) = Trim(dr("bodytext-indentUnit").ToString)
            ' Colours have no unit column, so whatever text the colour cell holds is passed on
            ' whole after trimming, for example a hex value including its leading #.
            body(12, 0) = "color" : body(12, 1) = Trim(dr("bodycolor").ToString) : body(12, 2) = ""
            ' background-color and color in row 12 each read their own column,
            ' bodybackground-color and bodycolor. When one of them is empty, it does not fall back
            ' on the other.
            body(13, 0) = "background-color" : body(13, 1) = Trim(dr("bodybackground-color").ToString) : body(13, 2) = ""
            ' float is read from bodyfloat as plain text. It is the last unitless row before the
            ' four border widths, which are the final run of rows that take a second cell from the
            ' table.
            body(14, 0) = "float" : body(14, 1) = Trim(dr("bodyfloat").ToString) : body(14, 2) = ""
            ' The four border widths are the last rows that read a unit column. Across the whole
            ' array, the eleven rows with a unit cell are 1 to 5, 7, 11 and 15 to 18; rows 19 to
            ' 26 (styles and colours) take their value as it stands.
            body(15, 0) = "border-top-width" : body(15, 1) = Trim(dr("bodyborder-top-width").ToString) : body(15, 2) = Trim(dr("bodyborder-top-widthUnit").ToString)
            ' border-right-width is row 16, directly after border-top-width. Each of the four
            ' widths pairs a value column with a column named by appending Unit, as in
            ' bodyborder-right-width and bodyborder-right-widthUnit.
            body(16, 0) = "border-right-width" : body(16, 1) = Trim(dr("bodyborder-right-width").ToString) : body(16, 2) = Trim(dr("bodyborder-right-widthUnit").ToString)
            ' If bodyborder-bottom-width holds "1" and its unit cell holds "px", row 17 becomes
            ' border-bottom-width, "1", "px". A width without a unit cell value arrives with an
            ' empty column 2.
            body(17, 0) = "border-bottom-width" : body(17, 1) = Trim(dr("bodyborder-bottom-width").ToString) : body(17, 2) = Trim(dr("bodyborder-bottom-widthUnit").ToString)
            ' border-left-width is row 18, the last row that reads a unit cell from the table.
            ' From row 19 on, column 2 of every row is the literal empty string, so the remaining
            ' eight rows each need only one column in the profile.
            body(18, 0) = "border-left-width" : body(18, 1) = Trim(dr("bodyborder-left-width").ToString) : body(18, 2) = Trim(dr("bodyborder-left-widthUnit").ToString)
            ' Border styles, like colours, take no unit. The cell text, such as a keyword, is
            ' carried over after trimming only.
            body(19, 0) = "border-top-style" : body(19, 1) = Trim(dr("bodyborder-top-style").ToString) : body(19, 2) = ""
            ' border-right-style reads only bodyborder-right-style. The method passes its text on
            ' without checking it against any list of keywords.
            body(20, 0) = "border-right-style" : body(20, 1) = Trim(dr("bodyborder-right-style").ToString) : body(20, 2) = ""
            ' border-bottom-style is row 21, the third of the four style rows. Each side has its
            ' own style cell, so one side can be styled while the others stay empty.
            body(21, 0) = "border-bottom-style" : body(21, 1) = Trim(dr("bodyborder-bottom-style").ToString) : body(21, 2) = ""
            ' border-top-color opens the four colour rows, 23 to 26, in the same top, right,
            ' bottom, left order as the widths and styles. The colour text is copied whole, so a
            ' named colour and a hex form are treated alike.
            body(22, 0) = "border-left-style" : body(22, 1) = Trim(dr("bodyborder-left-style").ToString) : body(22, 2) = ""
            ' border-right-color comes from bodyborder-right-color. The four colour cells are
            ' independent, so each side of the body border can carry a different colour.
            body(23, 0) = "border-top-color" : body(23, 1) = Trim(dr("bodyborder-top-color").ToString) : body(23, 2) = ""
            ' bodyborder-bottom-color feeds row 25, the third colour row. Like its neighbours, it
            ' has no unit column, so only the value cell has to exist in the table.
            body(24, 0) = "border-right-color" : body(24, 1) = Trim(dr("bodyborder-right-color").ToString) : body(24, 2) = ""
            ' The border is held as twelve separate rows rather than as shorthand cells. A profile
            ' that wants a full border around body therefore fills a width, style and colour for
            ' each side: twelve value cells and four unit cells.
            body(25, 0) = "border-bottom-color" : body(25, 1) = Trim(dr("bodyborder-bottom-color").ToString) : body(25, 2) = ""
            ' Row 26 is the last index the Dim allows. A 27th property would need the bound raised
            ' in all 27 blocks and st left as it is. It would also need new columns in the table
            ' for each of the 27 prefixes: one value column, plus a unit column if the property
            ' takes a length.
            body(26, 0) = "border-left-color" : body(26, 1) = Trim(dr("bodyborder-left-color").ToString) : body(26, 2) = ""
            ' From here on, body and bodyRule refer to the same array.
            bodyRule = body
            ' BuildCssRule runs as soon as the body array is complete, before the next block
            ' begins, so tkBody holds a finished string. If BuildCssRule throws, control passes to
            ' the Catch block, and none of the work done so far is returned.
            Dim tkBody As String = BuildCssRule(bodyRule)

            '.preface
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorPreface", Localization.UiLocalizer.UiCulture)
            ' .preface uses columns prefixed preface and the label key strCssDiySelectorPreface.
            ' Its rule is the second in the output, st(1).
            Dim preface(26, 2) As String
            ' Column 1 takes ruleTitle as it was just reloaded for .preface. The reload above must
            ' stay ahead of this line.
            preface(0, 0) = ".preface" : preface(0, 1) = ruleTitle : preface(0, 2) = ""
            ' Preface rows read the preface prefix followed by the same suffixes that body uses.
            ' Only the prefix changes between blocks.
            preface(1, 0) = "margin-top" : preface(1, 1) = Trim(dr("prefaceMargin-top").ToString) : preface(1, 2) = Trim(dr("prefaceMargin-topUnit").ToString)
            ' The .preface margins are read from prefaceMargin-right and prefaceMargin-rightUnit.
            ' If either name is missing from the table, the whole call ends, not just this block.
            preface(2, 0) = "margin-right" : preface(2, 1) = Trim(dr("prefaceMargin-right").ToString) : preface(2, 2) = Trim(dr("prefaceMargin-rightUnit").ToString)
            ' prefaceMargin-bottom and its unit give row 3. For example, "1" and "em" give
            ' margin-bottom, "1", "em".
            preface(3, 0) = "margin-bottom" : preface(3, 1) = Trim(dr("prefaceMargin-bottom").ToString) : preface(3, 2) = Trim(dr("prefaceMargin-bottomUnit").ToString)
            preface(4, 0) = "margin-left" : preface(4, 1) = Trim(dr("prefaceMargin-left").ToString) : preface(4, 2) = Trim(dr("prefaceMargin-leftUnit").ToString)
            ' prefaceline-height and prefaceline-heightUnit feed row 5. With "1.8" and an empty
            ' unit cell, the row holds line-height, "1.8", "".
            preface(5, 0) = "line-height" : preface(5, 1) = Trim(dr("prefaceline-height").ToString) : preface(5, 2) = Trim(dr("prefaceline-heightUnit").ToString)
            preface(6, 0) = "font-family" : preface(6, 1) = Trim(dr("prefacefont-family").ToString) : preface(6, 2) = ""
            ' prefacefont-size and its unit fill row 7. They are independent of bodyfont-size: no
            ' value is copied from body when the preface cells are empty.
            preface(7, 0) = "font-size" : preface(7, 1) = Trim(dr("prefacefont-size").ToString) : preface(7, 2) = Trim(dr("prefacefont-sizeUnit").ToString)
            preface(8, 0) = "font-weight" : preface(8, 1) = Trim(dr("prefacefont-weight").ToString) : preface(8, 2) = ""
            preface(9, 0) = "font-style" : preface(9, 1) = Trim(dr("prefacefont-style").ToString) : preface(9, 2) = ""
            preface(10, 0) = "text-align" : preface(10, 1) = Trim(dr("prefacetext-align").ToString) : preface(10, 2) = ""
            ' prefacetext-indent and its unit give row 11. A value of "2" with the unit "em" gives
            ' text-indent, "2", "em". A negative value such as "-1" passes through unchanged,
            ' because trimming touches only the ends of the string.
            preface(11, 0) = "text-indent" : preface(11, 1) = Trim(dr("prefacetext-indent").ToString) : preface(11, 2) = Trim(dr("prefacetext-indentUnit").ToString)
            preface(12, 0) = "color" : preface(12, 1) = Trim(dr("prefacecolor").ToString) : preface(12, 2) = ""
            preface(13, 0) = "background-color" : preface(13, 1) = Trim(dr("prefacebackground-color").ToString) : preface(13, 2) = ""
            ' The .preface float is read from prefacefloat and has no unit. Like every row, it is
            ' written even when the cell is empty, so no element of the preface array is left as
            ' Nothing.
            preface(14, 0) = "float" : preface(14, 1) = Trim(dr("prefacefloat").ToString) : preface(14, 2) = ""
            ' prefaceborder-top-width and prefaceborder-top-widthUnit start the width group for
            ' .preface, following the same pattern as body rows 15 to 18.
            preface(15, 0) = "border-top-width" : preface(15, 1) = Trim(dr("prefaceborder-top-width").ToString) : preface(15, 2) = Trim(dr("prefaceborder-top-widthUnit").ToString)
            preface(16, 0) = "border-right-width" : preface(16, 1) = Trim(dr("prefaceborder-right-width").ToString) : preface(16, 2) = Trim(dr("prefaceborder-right-widthUnit").ToString)
            preface(17, 0) = "border-bottom-width" : preface(17, 1) = Trim(dr("prefaceborder-bottom-width").ToString) : preface(17, 2) = Trim(dr("prefaceborder-bottom-widthUnit").ToString)
            preface(18, 0) = "border-left-width" : preface(18, 1) = Trim(dr("prefaceborder-left-width").ToString) : preface(18, 2) = Trim(dr("prefaceborder-left-widthUnit").ToString)
            ' The .preface style rows read prefaceborder-top-style and its three sibling columns,
            ' with no unit.
            preface(19, 0) = "border-top-style" : preface(19, 1) = Trim(dr("prefaceborder-top-style").ToString) : preface(19, 2) = ""
            preface(20, 0) = "border-right-style" : preface(20, 1) = Trim(dr("prefaceborder-right-style").ToString) : preface(20, 2) = ""
            preface(21, 0) = "border-bottom-style" : preface(21, 1) = Trim(dr("prefaceborder-bottom-style").ToString) : preface(21, 2) = ""
            preface(22, 0) = "border-left-style" : preface(22, 1) = Trim(dr("prefaceborder-left-style").ToString) : preface(22, 2) = ""
            ' prefaceborder-top-color starts the four colour rows of .preface, each one copied as
            ' trimmed text.
            preface(23, 0) = "border-top-color" : preface(23, 1) = Trim(dr("prefaceborder-top-color").ToString) : preface(23, 2) = ""
            preface(24, 0) = "border-right-color" : preface(24, 1) = Trim(dr("prefaceborder-right-color").ToString) : preface(24, 2) = ""
            preface(25, 0) = "border-bottom-color" : preface(25, 1) = Trim(dr("prefaceborder-bottom-color").ToString) : preface(25, 2) = ""
            ' Row 26 of .preface is border-left-color, the same final property as in every block.
            ' This keeps each array aligned row for row with body's array, so a given row index
            ' means the same property in every selector.
            preface(26, 0) = "border-left-color" : preface(26, 1) = Trim(dr("prefaceborder-left-color").ToString) : preface(26, 2) = ""
            ' Like every xRule assignment, this shares the preface array rather than copying it.
            prefaceRule = preface
            ' tkPreface holds the .preface rule until the join at the end. There it is placed in
            ' st(1), directly after the body rule.
            Dim tkPreface As String = BuildCssRule(prefaceRule)

            'p
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorP", Localization.UiLocalizer.UiCulture)
            ' p is an element selector with no leading dot, like body and h1 to h6; the class
            ' rules all start with a dot. Its columns carry the bare prefix p, as in pMargin-top
            ' and ptext-indent. Third in the output, st(2).
            Dim p(26, 2) As String
            ' Row 0 here has no leading dot, so the selector text is exactly p. Its label comes
            ' from strCssDiySelectorP, loaded just above.
            p(0, 0) = "p" : p(0, 1) = ruleTitle : p(0, 2) = ""
            ' pMargin-top starts with the single letter p. The longer prefix preface also starts
            ' with p, so a p-block read mistakenly written with the preface prefix would still
            ' find a real column and take the .preface setting without any error.
            p(1, 0) = "margin-top" : p(1, 1) = Trim(dr("pMargin-top").ToString) : p(1, 2) = Trim(dr("pMargin-topUnit").ToString)
            p(2, 0) = "margin-right" : p(2, 1) = Trim(dr("pMargin-right").ToString) : p(2, 2) = Trim(dr("pMargin-rightUnit").ToString)
            p(3, 0) = "margin-bottom" : p(3, 1) = Trim(dr("pMargin-bottom").ToString) : p(3, 2) = Trim(dr("pMargin-bottomUnit").ToString)
            p(4, 0) = "margin-left" : p(4, 1) = Trim(dr("pMargin-left").ToString) : p(4, 2) = Trim(dr("pMargin-leftUnit").ToString)
            ' pline-height and pline-heightUnit feed row 5 of the paragraph rule. For example,
            ' "1.6" and "" leave column 2 empty, which gives a line-height with no unit.
            p(5, 0) = "line-height" : p(5, 1) = Trim(dr("pline-height").ToString) : p(5, 2) = Trim(dr("pline-heightUnit").ToString)
            p(6, 0) = "font-family" : p(6, 1) = Trim(dr("pfont-family").ToString) : p(6, 2) = ""
            ' pfont-size and its unit fill row 7. A paragraph size of "1" with the unit "em" gives
            ' font-size, "1", "em".
            p(7, 0) = "font-size" : p(7, 1) = Trim(dr("pfont-size").ToString) : p(7, 2) = Trim(dr("pfont-sizeUnit").ToString)
            p(8, 0) = "font-weight" : p(8, 1) = Trim(dr("pfont-weight").ToString) : p(8, 2) = ""
            p(9, 0) = "font-style" : p(9, 1) = Trim(dr("pfont-style").ToString) : p(9, 2) = ""
            p(10, 0) = "text-align" : p(10, 1) = Trim(dr("ptext-align").ToString) : p(10, 2) = ""
            ' Paragraph indentation comes from ptext-indent and ptext-indentUnit. A value of "2"
            ' with the unit "em" ends up as text-indent, "2", "em" in row 11.
            p(11, 0) = "text-indent" : p(11, 1) = Trim(dr("ptext-indent").ToString) : p(11, 2) = Trim(dr("ptext-indentUnit").ToString)
            p(12, 0) = "color" : p(12, 1) = Trim(dr("pcolor").ToString) : p(12, 2) = ""
            p(13, 0) = "background-color" : p(13, 1) = Trim(dr("pbackground-color").ToString) : p(13, 2) = ""
            p(14, 0) = "float" : p(14, 1) = Trim(dr("pfloat").ToString) : p(14, 2) = ""
            p(15, 0) = "border-top-width" : p(15, 1) = Trim(dr("pborder-top-width").ToString) : p(15, 2) = Trim(dr("pborder-top-widthUnit").ToString)
            ' The p border widths read pborder-right-width and its matching Unit column. The other
            ' three sides follow the same pattern in rows 15, 17 and 18.
            p(16, 0) = "border-right-width" : p(16, 1) = Trim(dr("pborder-right-width").ToString) : p(16, 2) = Trim(dr("pborder-right-widthUnit").ToString)
            p(17, 0) = "border-bottom-width" : p(17, 1) = Trim(dr("pborder-bottom-width").ToString) : p(17, 2) = Trim(dr("pborder-bottom-widthUnit").ToString)
            p(18, 0) = "border-left-width" : p(18, 1) = Trim(dr("pborder-left-width").ToString) : p(18, 2) = Trim(dr("pborder-left-widthUnit").ToString)
            p(19, 0) = "border-top-style" : p(19, 1) = Trim(dr("pborder-top-style").ToString) : p(19, 2) = ""
            p(20, 0) = "border-right-style" : p(20, 1) = Trim(dr("pborder-right-style").ToString) : p(20, 2) = ""
            p(21, 0) = "border-bottom-style" : p(21, 1) = Trim(dr("pborder-bottom-style").ToString) : p(21, 2) = ""
            p(22, 0) = "border-left-style" : p(22, 1) = Trim(dr("pborder-left-style").ToString) : p(22, 2) = ""
            ' pborder-top-color begins the four colour rows of the paragraph rule, each taken as
            ' trimmed text.
            p(23, 0) = "border-top-color" : p(23, 1) = Trim(dr("pborder-top-color").ToString) : p(23, 2) = ""
            p(24, 0) = "border-right-color" : p(24, 1) = Trim(dr("pborder-right-color").ToString) : p(24, 2) = ""
            p(25, 0) = "border-bottom-color" : p(25, 1) = Trim(dr("pborder-bottom-color").ToString) : p(25, 2) = ""
            p(26, 0) = "border-left-color" : p(26, 1) = Trim(dr("pborder-left-color").ToString) : p(26, 2) = ""
            ' From here on, pRule and p refer to the same array, as body and preface did with
            ' their rule variables.
            pRule = p
            ' tkP goes into st(2), after body and .preface. p is an element selector and .preface
            ' is a class selector. So for a p element with class preface, CSS specificity gives
            ' .preface's value for any property both rules declare, even though the p rule comes
            ' later.
            Dim tkP As String = BuildCssRule(pRule)

            '.image
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorImage", Localization.UiLocalizer.UiCulture)
            ' .image uses the prefix image, which is also the start of imagenote in the next
            ' block. Placed in st(3).
            Dim image(26, 2) As String
            ' The label here is the value of strCssDiySelectorImage, loaded just above.
            image(0, 0) = ".image" : image(0, 1) = ruleTitle : image(0, 2) = ""
            ' The same 26 suffixes as every other block, behind the prefix image.
            image(1, 0) = "margin-top" : image(1, 1) = Trim(dr("imageMargin-top").ToString) : image(1, 2) = Trim(dr("imageMargin-topUnit").ToString)
            ' imageMargin-right and its unit column give row 2 of the .image rule.
            image(2, 0) = "margin-right" : image(2, 1) = Trim(dr("imageMargin-right").ToString) : image(2, 2) = Trim(dr("imageMargin-rightUnit").ToString)
            image(3, 0) = "margin-bottom" : image(3, 1) = Trim(dr("imageMargin-bottom").ToString) : image(3, 2) = Trim(dr("imageMargin-bottomUnit").ToString)
            image(4, 0) = "margin-left" : image(4, 1) = Trim(dr("imageMargin-left").ToString) : image(4, 2) = Trim(dr("imageMargin-leftUnit").ToString)
            image(5, 0) = "line-height" : image(5, 1) = Trim(dr("imageline-height").ToString) : image(5, 2) = Trim(dr("imageline-heightUnit").ToString)
            ' imagefont-family is read for .image as well. Every block reads the same 26
            ' properties whatever its selector, so the profile needs font columns for image just
            ' as it does for body.
            image(6, 0) = "font-family" : image(6, 1) = Trim(dr("imagefont-family").ToString) : image(6, 2) = ""
            image(7, 0) = "font-size" : image(7, 1) = Trim(dr("imagefont-size").ToString) : image(7, 2) = Trim(dr("imagefont-sizeUnit").ToString)
            image(8, 0) = "font-weight" : image(8, 1) = Trim(dr("imagefont-weight").ToString) : image(8, 2) = ""
            image(9, 0) = "font-style" : image(9, 1) = Trim(dr("imagefont-style").ToString) : image(9, 2) = ""
            image(10, 0) = "text-align" : image(10, 1) = Trim(dr("imagetext-align").ToString) : image(10, 2) = ""
            ' imagetext-indent and imagetext-indentUnit fill row 11 of the .image rule.
            image(11, 0) = "text-indent" : image(11, 1) = Trim(dr("imagetext-indent").ToString) : image(11, 2) = Trim(dr("imagetext-indentUnit").ToString)
            image(12, 0) = "color" : image(12, 1) = Trim(dr("imagecolor").ToString) : image(12, 2) = ""
            image(13, 0) = "background-color" : image(13, 1) = Trim(dr("imagebackground-color").ToString) : image(13, 2) = ""
            ' imagefloat feeds row 14. Whatever text the cell holds is passed on after trimming,
            ' as in the other blocks.
            image(14, 0) = "float" : image(14, 1) = Trim(dr("imagefloat").ToString) : image(14, 2) = ""
            image(15, 0) = "border-top-width" : image(15, 1) = Trim(dr("imageborder-top-width").ToString) : image(15, 2) = Trim(dr("imageborder-top-widthUnit").ToString)
            image(16, 0) = "border-right-width" : image(16, 1) = Trim(dr("imageborder-right-width").ToString) : image(16, 2) = Trim(dr("imageborder-right-widthUnit").ToString)
            image(17, 0) = "border-bottom-width" : image(17, 1) = Trim(dr("imageborder-bottom-width").ToString) : image(17, 2) = Trim(dr("imageborder-bottom-widthUnit").ToString)
            ' imageborder-left-width and imageborder-left-widthUnit finish the width group for
            ' .image.
            image(18, 0) = "border-left-width" : image(18, 1) = Trim(dr("imageborder-left-width").ToString) : image(18, 2) = Trim(dr("imageborder-left-widthUnit").ToString)
            image(19, 0) = "border-top-style" : image(19, 1) = Trim(dr("imageborder-top-style").ToString) : image(19, 2) = ""
            image(20, 0) = "border-right-style" : image(20, 1) = Trim(dr("imageborder-right-style").ToString) : image(20, 2) = ""
            image(21, 0) = "border-bottom-style" : image(21, 1) = Trim(dr("imageborder-bottom-style").ToString) : image(21, 2) = ""
            image(22, 0) = "border-left-style" : image(22, 1) = Trim(dr("imageborder-left-style").ToString) : image(22, 2) = ""
            image(23, 0) = "border-top-color" : image(23, 1) = Trim(dr("imageborder-top-color").ToString) : image(23, 2) = ""
            image(24, 0) = "border-right-color" : image(24, 1) = Trim(dr("imageborder-right-color").ToString) : image(24, 2) = ""
            image(25, 0) = "border-bottom-color" : image(25, 1) = Trim(dr("imageborder-bottom-color").ToString) : image(25, 2) = ""
            ' imageborder-left-color is the last of the 26 properties for .image. After this line,
            ' every element of the image array has been assigned.
            image(26, 0) = "border-left-color" : image(26, 1) = Trim(dr("imageborder-left-color").ToString) : image(26, 2) = ""
            ' imageRule now shares the image array. BuildCssRule below reads it through this name.
            imageRule = image
            ' tkImage goes into st(3), directly before .imagenote in st(4). Both are single-class
            ' selectors, so on an element carrying both classes, .imagenote wins for any property
            ' both rules declare.
            Dim tkImage As String = BuildCssRule(imageRule)

            '.imagenote
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorImagenote", Localization.UiLocalizer.UiCulture)
            ' The column prefix imagenote begins with image, so imagenoteMargin-top and
            ' imageMargin-top differ only after the shared start. A line copied from the .image
            ' block with the prefix left short still finds a real column and quietly reads the
            ' image settings; nothing throws. Keep the prefix exact on all 38 reads of this block.
            Dim imagenote(26, 2) As String
            imagenote(0, 0) = ".imagenote" : imagenote(0, 1) = ruleTitle : imagenote(0, 2) = ""
            ' Starts the 38 reads that must all use the full imagenote prefix.
            imagenote(1, 0) = "margin-top" : imagenote(1, 1) = Trim(dr("imagenoteMargin-top").ToString) : imagenote(1, 2) = Trim(dr("imagenoteMargin-topUnit").ToString)
            ' imagenoteMargin-right and imagenoteMargin-rightUnit feed row 2. The prefix has to be
            ' the full imagenote here as well.
            imagenote(2, 0) = "margin-right" : imagenote(2, 1) = Trim(dr("imagenoteMargin-right").ToString) : imagenote(2, 2) = Trim(dr("imagenoteMargin-rightUnit").ToString)
            imagenote(3, 0) = "margin-bottom" : imagenote(3, 1) = Trim(dr("imagenoteMargin-bottom").ToString) : imagenote(3, 2) = Trim(dr("imagenoteMargin-bottomUnit").ToString)
            imagenote(4, 0) = "margin-left" : imagenote(4, 1) = Trim(dr("imagenoteMargin-left").ToString) : imagenote(4, 2) = Trim(dr("imagenoteMargin-leftUnit").ToString)
            ' Row 5 reads imagenoteline-height and its unit. A value of "1.4" with an empty unit
            ' cell gives line-height, "1.4", "".
            imagenote(5, 0) = "line-height" : imagenote(5, 1) = Trim(dr("imagenoteline-height").ToString) : imagenote(5, 2) = Trim(dr("imagenoteline-heightUnit").ToString)
            imagenote(6, 0) = "font-family" : imagenote(6, 1) = Trim(dr("imagenotefont-family").ToString) : imagenote(6, 2) = ""
            ' imagenotefont-size and its unit fill row 7. Setting this cell does not change the
            ' .image rule, whose size comes from imagefont-size.
            imagenote(7, 0) = "font-size" : imagenote(7, 1) = Trim(dr("imagenotefont-size").ToString) : imagenote(7, 2) = Trim(dr("imagenotefont-sizeUnit").ToString)
            imagenote(8, 0) = "font-weight" : imagenote(8, 1) = Trim(dr("imagenotefont-weight").ToString) : imagenote(8, 2) = ""
            imagenote(9, 0) = "font-style" : imagenote(9, 1) = Trim(dr("imagenotefont-style").ToString) : imagenote(9, 2) = ""
            imagenote(10, 0) = "text-align" : imagenote(10, 1) = Trim(dr("imagenotetext-align").ToString) : imagenote(10, 2) = ""
            ' imagenotetext-indent and imagenotetext-indentUnit fill row 11.
            imagenote(11, 0) = "text-indent" : imagenote(11, 1) = Trim(dr("imagenotetext-indent").ToString) : imagenote(11, 2) = Trim(dr("imagenotetext-indentUnit").ToString)
            imagenote(12, 0) = "color" : imagenote(12, 1) = Trim(dr("imagenotecolor").ToString) : imagenote(12, 2) = ""
            imagenote(13, 0) = "background-color" : imagenote(13, 1) = Trim(dr("imagenotebackground-color").ToString) : imagenote(13, 2) = ""
            imagenote(14, 0) = "float" : imagenote(14, 1) = Trim(dr("imagenotefloat").ToString) : imagenote(14, 2) = ""
            ' imagenoteborder-top-width and its unit start the width group for .imagenote.
            imagenote(15, 0) = "border-top-width" : imagenote(15, 1) = Trim(dr("imagenoteborder-top-width").ToString) : imagenote(15, 2) = Trim(dr("imagenoteborder-top-widthUnit").ToString)
            imagenote(16, 0) = "border-right-width" : imagenote(16, 1) = Trim(dr("imagenoteborder-right-width").ToString) : imagenote(16, 2) = Trim(dr("imagenoteborder-right-widthUnit").ToString)
            imagenote(17, 0) = "border-bottom-width" : imagenote(17, 1) = Trim(dr("imagenoteborder-bottom-width").ToString) : imagenote(17, 2) = Trim(dr("imagenoteborder-bottom-widthUnit").ToString)
            imagenote(18, 0) = "border-left-width" : imagenote(18, 1) = Trim(dr("imagenoteborder-left-width").ToString) : imagenote(18, 2) = Trim(dr("imagenoteborder-left-widthUnit").ToString)
            imagenote(19, 0) = "border-top-style" : imagenote(19, 1) = Trim(dr("imagenoteborder-top-style").ToString) : imagenote(19, 2) = ""
            imagenote(20, 0) = "border-right-style" : imagenote(20, 1) = Trim(dr("imagenoteborder-right-style").ToString) : imagenote(20, 2) = ""
            imagenote(21, 0) = "border-bottom-style" : imagenote(21, 1) = Trim(dr("imagenoteborder-bottom-style").ToString) : imagenote(21, 2) = ""
            imagenote(22, 0) = "border-left-style" : imagenote(22, 1) = Trim(dr("imagenoteborder-left-style").ToString) : imagenote(22, 2) = ""
            ' imagenoteborder-top-color begins the four colour rows of .imagenote.
            imagenote(23, 0) = "border-top-color" : imagenote(23, 1) = Trim(dr("imagenoteborder-top-color").ToString) : imagenote(23, 2) = ""
            imagenote(24, 0) = "border-right-color" : imagenote(24, 1) = Trim(dr("imagenoteborder-right-color").ToString) : imagenote(24, 2) = ""
            imagenote(25, 0) = "border-bottom-color" : imagenote(25, 1) = Trim(dr("imagenoteborder-bottom-color").ToString) : imagenote(25, 2) = ""
            ' imagenoteborder-left-color ends the .imagenote array. Every element of it has been
            ' assigned by this point.
            imagenote(26, 0) = "border-left-color" : imagenote(26, 1) = Trim(dr("imagenoteborder-left-color").ToString) : imagenote(26, 2) = ""
            ' imagenoteRule shares the imagenote array that BuildCssRule reads next.
            imagenoteRule = imagenote
            ' tkImagenote goes into st(4), the slot after .image.
            Dim tkImagenote As String = BuildCssRule(imagenoteRule)

            'h1
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorH1", Localization.UiLocalizer.UiCulture)
            ' Headings h1 to h6 are built the same way, each with the bare tag name as column
            ' prefix, for example h1Margin-top and h1Margin-topUnit. They occupy st(5) to st(10)
            ' in level order.
            Dim h1(26, 2) As String
            ' The selector text h1 is written bare, like p and body. Its label comes from
            ' strCssDiySelectorH1.
            h1(0, 0) = "h1" : h1(0, 1) = ruleTitle : h1(0, 2) = ""
            ' As in body, margin columns spell Margin with a capital M after the prefix, while the
            ' other columns of the profile continue in lower case, as in h1line-height.
            h1(1, 0) = "margin-top" : h1(1, 1) = Trim(dr("h1Margin-top").ToString) : h1(1, 2) = Trim(dr("h1Margin-topUnit").ToString)
            ' h1Margin-right and h1Margin-rightUnit fill row 2. For example, "0" and "" give
            ' margin-right, "0", "".
            h1(2, 0) = "margin-right" : h1(2, 1) = Trim(dr("h1Margin-right").ToString) : h1(2, 2) = Trim(dr("h1Margin-rightUnit").ToString)
            h1(3, 0) = "margin-bottom" : h1(3, 1) = Trim(dr("h1Margin-bottom").ToString) : h1(3, 2) = Trim(dr("h1Margin-bottomUnit").ToString)
            h1(4, 0) = "margin-left" : h1(4, 1) = Trim(dr("h1Margin-left").ToString) : h1(4, 2) = Trim(dr("h1Margin-leftUnit").ToString)
            h1(5, 0) = "line-height" : h1(5, 1) = Trim(dr("h1line-height").ToString) : h1(5, 2) = Trim(dr("h1line-heightUnit").ToString)
            h1(6, 0) = "font-family" : h1(6, 1) = Trim(dr("h1font-family").ToString) : h1(6, 2) = ""
            ' h1font-size and h1font-sizeUnit fill row 7. "1.5" and "em" give font-size, "1.5",
            ' "em". Each heading level reads its own pair of font-size cells, so no level's size
            ' is derived from another's.
            h1(7, 0) = "font-size" : h1(7, 1) = Trim(dr("h1font-size").ToString) : h1(7, 2) = Trim(dr("h1font-sizeUnit").ToString)
            h1(8, 0) = "font-weight" : h1(8, 1) = Trim(dr("h1font-weight").ToString) : h1(8, 2) = ""
            h1(9, 0) = "font-style" : h1(9, 1) = Trim(dr("h1font-style").ToString) : h1(9, 2) = ""
            ' h1text-align holds the alignment keyword as plain text.
            h1(10, 0) = "text-align" : h1(10, 1) = Trim(dr("h1text-align").ToString) : h1(10, 2) = ""
            h1(11, 0) = "text-indent" : h1(11, 1) = Trim(dr("h1text-indent").ToString) : h1(11, 2) = Trim(dr("h1text-indentUnit").ToString)
            h1(12, 0) = "color" : h1(12, 1) = Trim(dr("h1color").ToString) : h1(12, 2) = ""
            h1(13, 0) = "background-color" : h1(13, 1) = Trim(dr("h1background-color").ToString) : h1(13, 2) = ""
            h1(14, 0) = "float" : h1(14, 1) = Trim(dr("h1float").ToString) : h1(14, 2) = ""
            ' h1border-top-width and its unit start the border width rows of the h1 rule.
            h1(15, 0) = "border-top-width" : h1(15, 1) = Trim(dr("h1border-top-width").ToString) : h1(15, 2) = Trim(dr("h1border-top-widthUnit").ToString)
            h1(16, 0) = "border-right-width" : h1(16, 1) = Trim(dr("h1border-right-width").ToString) : h1(16, 2) = Trim(dr("h1border-right-widthUnit").ToString)
            h1(17, 0) = "border-bottom-width" : h1(17, 1) = Trim(dr("h1border-bottom-width").ToString) : h1(17, 2) = Trim(dr("h1border-bottom-widthUnit").ToString)
            h1(18, 0) = "border-left-width" : h1(18, 1) = Trim(dr("h1border-left-width").ToString) : h1(18, 2) = Trim(dr("h1border-left-widthUnit").ToString)
            h1(19, 0) = "border-top-style" : h1(19, 1) = Trim(dr("h1border-top-style").ToString) : h1(19, 2) = ""
            h1(20, 0) = "border-right-style" : h1(20, 1) = Trim(dr("h1border-right-style").ToString) : h1(20, 2) = ""
            h1(21, 0) = "border-bottom-style" : h1(21, 1) = Trim(dr("h1border-bottom-style").ToString) : h1(21, 2) = ""
            h1(22, 0) = "border-left-style" : h1(22, 1) = Trim(dr("h1border-left-style").ToString) : h1(22, 2) = ""
            h1(23, 0) = "border-top-color" : h1(23, 1) = Trim(dr("h1border-top-color").ToString) : h1(23, 2) = ""
            h1(24, 0) = "border-right-color" : h1(24, 1) = Trim(dr("h1border-right-color").ToString) : h1(24, 2) = ""
            h1(25, 0) = "border-bottom-color" : h1(25, 1) = Trim(dr("h1border-bottom-color").ToString) : h1(25, 2) = ""
            ' h1border-left-color completes the h1 array.
            h1(26, 0) = "border-left-color" : h1(26, 1) = Trim(dr("h1border-left-color").ToString) : h1(26, 2) = ""
            h1Rule = h1
            ' tkH1 goes into st(5). The six heading rules are element selectors of equal
            ' specificity. Each matches a different element, so one heading element never matches
            ' two of them, and their order among themselves decides no ties.
            Dim tkH1 As String = BuildCssRule(h1Rule)

            'h2
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorH2", Localization.UiLocalizer.UiCulture)
            ' h2 uses the prefix h2 and the label key strCssDiySelectorH2. Placed in st(6).
            Dim h2(26, 2) As String
            ' Row 0 for h2 is labelled from strCssDiySelectorH2.
            h2(0, 0) = "h2" : h2(0, 1) = ruleTitle : h2(0, 2) = ""
            h2(1, 0) = "margin-top" : h2(1, 1) = Trim(dr("h2Margin-top").ToString) : h2(1, 2) = Trim(dr("h2Margin-topUnit").ToString)
            h2(2, 0) = "margin-right" : h2(2, 1) = Trim(dr("h2Margin-right").ToString) : h2(2, 2) = Trim(dr("h2Margin-rightUnit").ToString)
            h2(3, 0) = "margin-bottom" : h2(3, 1) = Trim(dr("h2Margin-bottom").ToString) : h2(3, 2) = Trim(dr("h2Margin-bottomUnit").ToString)
            h2(4, 0) = "margin-left" : h2(4, 1) = Trim(dr("h2Margin-left").ToString) : h2(4, 2) = Trim(dr("h2Margin-leftUnit").ToString)
            ' h2line-height and its unit column feed row 5.
            h2(5, 0) = "line-height" : h2(5, 1) = Trim(dr("h2line-height").ToString) : h2(5, 2) = Trim(dr("h2line-heightUnit").ToString)
            h2(6, 0) = "font-family" : h2(6, 1) = Trim(dr("h2font-family").ToString) : h2(6, 2) = ""
            ' h2font-size and h2font-sizeUnit fill row 7. The method does not compare this with
            ' h1's size, so a profile in which h2 is larger than h1 passes through unchanged.
            h2(7, 0) = "font-size" : h2(7, 1) = Trim(dr("h2font-size").ToString) : h2(7, 2) = Trim(dr("h2font-sizeUnit").ToString)
            h2(8, 0) = "font-weight" : h2(8, 1) = Trim(dr("h2font-weight").ToString) : h2(8, 2) = ""
            h2(9, 0) = "font-style" : h2(9, 1) = Trim(dr("h2font-style").ToString) : h2(9, 2) = ""
            h2(10, 0) = "text-align" : h2(10, 1) = Trim(dr("h2text-align").ToString) : h2(10, 2) = ""
            ' h2text-indent and its unit fill row 11.
            h2(11, 0) = "text-indent" : h2(11, 1) = Trim(dr("h2text-indent").ToString) : h2(11, 2) = Trim(dr("h2text-indentUnit").ToString)
            h2(12, 0) = "color" : h2(12, 1) = Trim(dr("h2color").ToString) : h2(12, 2) = ""
            h2(13, 0) = "background-color" : h2(13, 1) = Trim(dr("h2background-color").ToString) : h2(13, 2) = ""
            h2(14, 0) = "float" : h2(14, 1) = Trim(dr("h2float").ToString) : h2(14, 2) = ""
            h2(15, 0) = "border-top-width" : h2(15, 1) = Trim(dr("h2border-top-width").ToString) : h2(15, 2) = Trim(dr("h2border-top-widthUnit").ToString)
            h2(16, 0) = "border-right-width" : h2(16, 1) = Trim(dr("h2border-right-width").ToString) : h2(16, 2) = Trim(dr("h2border-right-widthUnit").ToString)
            h2(17, 0) = "border-bottom-width" : h2(17, 1) = Trim(dr("h2border-bottom-width").ToString) : h2(17, 2) = Trim(dr("h2border-bottom-widthUnit").ToString)
            h2(18, 0) = "border-left-width" : h2(18, 1) = Trim(dr("h2border-left-width").ToString) : h2(18, 2) = Trim(dr("h2border-left-widthUnit").ToString)
            h2(19, 0) = "border-top-style" : h2(19, 1) = Trim(dr("h2border-top-style").ToString) : h2(19, 2) = ""
            h2(20, 0) = "border-right-style" : h2(20, 1) = Trim(dr("h2border-right-style").ToString) : h2(20, 2) = ""
            h2(21, 0) = "border-bottom-style" : h2(21, 1) = Trim(dr("h2border-bottom-style").ToString) : h2(21, 2) = ""
            h2(22, 0) = "border-left-style" : h2(22, 1) = Trim(dr("h2border-left-style").ToString) : h2(22, 2) = ""
            h2(23, 0) = "border-top-color" : h2(23, 1) = Trim(dr("h2border-top-color").ToString) : h2(23, 2) = ""
            h2(24, 0) = "border-right-color" : h2(24, 1) = Trim(dr("h2border-right-color").ToString) : h2(24, 2) = ""
            h2(25, 0) = "border-bottom-color" : h2(25, 1) = Trim(dr("h2border-bottom-color").ToString) : h2(25, 2) = ""
            ' h2border-left-color is the last h2 row.
            h2(26, 0) = "border-left-color" : h2(26, 1) = Trim(dr("h2border-left-color").ToString) : h2(26, 2) = ""
            h2Rule = h2
            ' tkH2 goes into st(6), after h1.
            Dim tkH2 As String = BuildCssRule(h2Rule)

            'h3
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorH3", Localization.UiLocalizer.UiCulture)
            ' h3 uses the prefix h3 and the label key strCssDiySelectorH3. Placed in st(7).
            Dim h3(26, 2) As String
            ' Row 0 for h3 takes its label from strCssDiySelectorH3, loaded just above.
            h3(0, 0) = "h3" : h3(0, 1) = ruleTitle : h3(0, 2) = ""
            h3(1, 0) = "margin-top" : h3(1, 1) = Trim(dr("h3Margin-top").ToString) : h3(1, 2) = Trim(dr("h3Margin-topUnit").ToString)
            h3(2, 0) = "margin-right" : h3(2, 1) = Trim(dr("h3Margin-right").ToString) : h3(2, 2) = Trim(dr("h3Margin-rightUnit").ToString)
            h3(3, 0) = "margin-bottom" : h3(3, 1) = Trim(dr("h3Margin-bottom").ToString) : h3(3, 2) = Trim(dr("h3Margin-bottomUnit").ToString)
            h3(4, 0) = "margin-left" : h3(4, 1) = Trim(dr("h3Margin-left").ToString) : h3(4, 2) = Trim(dr("h3Margin-leftUnit").ToString)
            h3(5, 0) = "line-height" : h3(5, 1) = Trim(dr("h3line-height").ToString) : h3(5, 2) = Trim(dr("h3line-heightUnit").ToString)
            h3(6, 0) = "font-family" : h3(6, 1) = Trim(dr("h3font-family").ToString) : h3(6, 2) = ""
            ' h3font-size and its unit fill row 7, independent of the sizes of the other levels.
            h3(7, 0) = "font-size" : h3(7, 1) = Trim(dr("h3font-size").ToString) : h3(7, 2) = Trim(dr("h3font-sizeUnit").ToString)
            h3(8, 0) = "font-weight" : h3(8, 1) = Trim(dr("h3font-weight").ToString) : h3(8, 2) = ""
            h3(9, 0) = "font-style" : h3(9, 1) = Trim(dr("h3font-style").ToString) : h3(9, 2) = ""
            h3(10, 0) = "text-align" : h3(10, 1) = Trim(dr("h3text-align").ToString) : h3(10, 2) = ""
            h3(11, 0) = "text-indent" : h3(11, 1) = Trim(dr("h3text-indent").ToString) : h3(11, 2) = Trim(dr("h3text-indentUnit").ToString)
            h3(12, 0) = "color" : h3(12, 1) = Trim(dr("h3color").ToString) : h3(12, 2) = ""
            h3(13, 0) = "background-color" : h3(13, 1) = Trim(dr("h3background-color").ToString) : h3(13, 2) = ""
            h3(14, 0) = "float" : h3(14, 1) = Trim(dr("h3float").ToString) : h3(14, 2) = ""
            h3(15, 0) = "border-top-width" : h3(15, 1) = Trim(dr("h3border-top-width").ToString) : h3(15, 2) = Trim(dr("h3border-top-widthUnit").ToString)
            h3(16, 0) = "border-right-width" : h3(16, 1) = Trim(dr("h3border-right-width").ToString) : h3(16, 2) = Trim(dr("h3border-right-widthUnit").ToString)
            h3(17, 0) = "border-bottom-width" : h3(17, 1) = Trim(dr("h3border-bottom-width").ToString) : h3(17, 2) = Trim(dr("h3border-bottom-widthUnit").ToString)
            ' h3border-left-width and its unit close the width group for h3.
            h3(18, 0) = "border-left-width" : h3(18, 1) = Trim(dr("h3border-left-width").ToString) : h3(18, 2) = Trim(dr("h3border-left-widthUnit").ToString)
            h3(19, 0) = "border-top-style" : h3(19, 1) = Trim(dr("h3border-top-style").ToString) : h3(19, 2) = ""
            h3(20, 0) = "border-right-style" : h3(20, 1) = Trim(dr("h3border-right-style").ToString) : h3(20, 2) = ""
            h3(21, 0) = "border-bottom-style" : h3(21, 1) = Trim(dr("h3border-bottom-style").ToString) : h3(21, 2) = ""
            h3(22, 0) = "border-left-style" : h3(22, 1) = Trim(dr("h3border-left-style").ToString) : h3(22, 2) = ""
            h3(23, 0) = "border-top-color" : h3(23, 1) = Trim(dr("h3border-top-color").ToString) : h3(23, 2) = ""
            h3(24, 0) = "border-right-color" : h3(24, 1) = Trim(dr("h3border-right-color").ToString) : h3(24, 2) = ""
            h3(25, 0) = "border-bottom-color" : h3(25, 1) = Trim(dr("h3border-bottom-color").ToString) : h3(25, 2) = ""
            h3(26, 0) = "border-left-color" : h3(26, 1) = Trim(dr("h3border-left-color").ToString) : h3(26, 2) = ""
            h3Rule = h3
            ' tkH3 goes into st(7).
            Dim tkH3 As String = BuildCssRule(h3Rule)

            'h4
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorH4", Localization.UiLocalizer.UiCulture)
            ' h4 uses the prefix h4 and the label key strCssDiySelectorH4. Placed in st(8).
            Dim h4(26, 2) As String
            ' Row 0 for h4 takes its label from strCssDiySelectorH4.
            h4(0, 0) = "h4" : h4(0, 1) = ruleTitle : h4(0, 2) = ""
            h4(1, 0) = "margin-top" : h4(1, 1) = Trim(dr("h4Margin-top").ToString) : h4(1, 2) = Trim(dr("h4Margin-topUnit").ToString)
            h4(2, 0) = "margin-right" : h4(2, 1) = Trim(dr("h4Margin-right").ToString) : h4(2, 2) = Trim(dr("h4Margin-rightUnit").ToString)
            h4(3, 0) = "margin-bottom" : h4(3, 1) = Trim(dr("h4Margin-bottom").ToString) : h4(3, 2) = Trim(dr("h4Margin-bottomUnit").ToString)
            h4(4, 0) = "margin-left" : h4(4, 1) = Trim(dr("h4Margin-left").ToString) : h4(4, 2) = Trim(dr("h4Margin-leftUnit").ToString)
            h4(5, 0) = "line-height" : h4(5, 1) = Trim(dr("h4line-height").ToString) : h4(5, 2) = Trim(dr("h4line-heightUnit").ToString)
            h4(6, 0) = "font-family" : h4(6, 1) = Trim(dr("h4font-family").ToString) : h4(6, 2) = ""
            ' h4font-size and h4font-sizeUnit fill row 7. With "1" and "em", the row holds
            ' font-size, "1", "em".
            h4(7, 0) = "font-size" : h4(7, 1) = Trim(dr("h4font-size").ToString) : h4(7, 2) = Trim(dr("h4font-sizeUnit").ToString)
            h4(8, 0) = "font-weight" : h4(8, 1) = Trim(dr("h4font-weight").ToString) : h4(8, 2) = ""
            h4(9, 0) = "font-style" : h4(9, 1) = Trim(dr("h4font-style").ToString) : h4(9, 2) = ""
            h4(10, 0) = "text-align" : h4(10, 1) = Trim(dr("h4text-align").ToString) : h4(10, 2) = ""
            h4(11, 0) = "text-indent" : h4(11, 1) = Trim(dr("h4text-indent").ToString) : h4(11, 2) = Trim(dr("h4text-indentUnit").ToString)
            h4(12, 0) = "color" : h4(12, 1) = Trim(dr("h4color").ToString) : h4(12, 2) = ""
            h4(13, 0) = "background-color" : h4(13, 1) = Trim(dr("h4background-color").ToString) : h4(13, 2) = ""
            h4(14, 0) = "float" : h4(14, 1) = Trim(dr("h4float").ToString) : h4(14, 2) = ""
            h4(15, 0) = "border-top-width" : h4(15, 1) = Trim(dr("h4border-top-width").ToString) : h4(15, 2) = Trim(dr("h4border-top-widthUnit").ToString)
            h4(16, 0) = "border-right-width" : h4(16, 1) = Trim(dr("h4border-right-width").ToString) : h4(16, 2) = Trim(dr("h4border-right-widthUnit").ToString)
            h4(17, 0) = "border-bottom-width" : h4(17, 1) = Trim(dr("h4border-bottom-width").ToString) : h4(17, 2) = Trim(dr("h4border-bottom-widthUnit").ToString)
            ' h4border-left-width and its unit close the width group for h4.
            h4(18, 0) = "border-left-width" : h4(18, 1) = Trim(dr("h4border-left-width").ToString) : h4(18, 2) = Trim(dr("h4border-left-widthUnit").ToString)
            h4(19, 0) = "border-top-style" : h4(19, 1) = Trim(dr("h4border-top-style").ToString) : h4(19, 2) = ""
            h4(20, 0) = "border-right-style" : h4(20, 1) = Trim(dr("h4border-right-style").ToString) : h4(20, 2) = ""
            h4(21, 0) = "border-bottom-style" : h4(21, 1) = Trim(dr("h4border-bottom-style").ToString) : h4(21, 2) = ""
            h4(22, 0) = "border-left-style" : h4(22, 1) = Trim(dr("h4border-left-style").ToString) : h4(22, 2) = ""
            h4(23, 0) = "border-top-color" : h4(23, 1) = Trim(dr("h4border-top-color").ToString) : h4(23, 2) = ""
            h4(24, 0) = "border-right-color" : h4(24, 1) = Trim(dr("h4border-right-color").ToString) : h4(24, 2) = ""
            h4(25, 0) = "border-bottom-color" : h4(25, 1) = Trim(dr("h4border-bottom-color").ToString) : h4(25, 2) = ""
            h4(26, 0) = "border-left-color" : h4(26, 1) = Trim(dr("h4border-left-color").ToString) : h4(26, 2) = ""
            ' h4Rule shares the h4 array just before BuildCssRule reads it.
            h4Rule = h4
            ' Each tk variable lives until the join, so all 27 rule strings are held in memory at
            ' once before being combined.
            Dim tkH4 As String = BuildCssRule(h4Rule)

            'h5
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorH5", Localization.UiLocalizer.UiCulture)
            ' h5 uses the prefix h5 and the label key strCssDiySelectorH5. Placed in st(9).
            Dim h5(26, 2) As String
            ' Row 0 for h5 takes its label from strCssDiySelectorH5.
            h5(0, 0) = "h5" : h5(0, 1) = ruleTitle : h5(0, 2) = ""
            h5(1, 0) = "margin-top" : h5(1, 1) = Trim(dr("h5Margin-top").ToString) : h5(1, 2) = Trim(dr("h5Margin-topUnit").ToString)
            h5(2, 0) = "margin-right" : h5(2, 1) = Trim(dr("h5Margin-right").ToString) : h5(2, 2) = Trim(dr("h5Margin-rightUnit").ToString)
            h5(3, 0) = "margin-bottom" : h5(3, 1) = Trim(dr("h5Margin-bottom").ToString) : h5(3, 2) = Trim(dr("h5Margin-bottomUnit").ToString)
            h5(4, 0) = "margin-left" : h5(4, 1) = Trim(dr("h5Margin-left").ToString) : h5(4, 2) = Trim(dr("h5Margin-leftUnit").ToString)
            h5(5, 0) = "line-height" : h5(5, 1) = Trim(dr("h5line-height").ToString) : h5(5, 2) = Trim(dr("h5line-heightUnit").ToString)
            h5(6, 0) = "font-family" : h5(6, 1) = Trim(dr("h5font-family").ToString) : h5(6, 2) = ""
            ' h5font-size and its unit fill row 7 for the fifth heading level.
            h5(7, 0) = "font-size" : h5(7, 1) = Trim(dr("h5font-size").ToString) : h5(7, 2) = Trim(dr("h5font-sizeUnit").ToString)
            h5(8, 0) = "font-weight" : h5(8, 1) = Trim(dr("h5font-weight").ToString) : h5(8, 2) = ""
            h5(9, 0) = "font-style" : h5(9, 1) = Trim(dr("h5font-style").ToString) : h5(9, 2) = ""
            h5(10, 0) = "text-align" : h5(10, 1) = Trim(dr("h5text-align").ToString) : h5(10, 2) = ""
            h5(11, 0) = "text-indent" : h5(11, 1) = Trim(dr("h5text-indent").ToString) : h5(11, 2) = Trim(dr("h5text-indentUnit").ToString)
            h5(12, 0) = "color" : h5(12, 1) = Trim(dr("h5color").ToString) : h5(12, 2) = ""
            h5(13, 0) = "background-color" : h5(13, 1) = Trim(dr("h5background-color").ToString) : h5(13, 2) = ""
            h5(14, 0) = "float" : h5(14, 1) = Trim(dr("h5float").ToString) : h5(14, 2) = ""
            h5(15, 0) = "border-top-width" : h5(15, 1) = Trim(dr("h5border-top-width").ToString) : h5(15, 2) = Trim(dr("h5border-top-widthUnit").ToString)
            ' h5border-right-width and its unit give row 16.
            h5(16, 0) = "border-right-width" : h5(16, 1) = Trim(dr("h5border-right-width").ToString) : h5(16, 2) = Trim(dr("h5border-right-widthUnit").ToString)
            h5(17, 0) = "border-bottom-width" : h5(17, 1) = Trim(dr("h5border-bottom-width").ToString) : h5(17, 2) = Trim(dr("h5border-bottom-widthUnit").ToString)
            h5(18, 0) = "border-left-width" : h5(18, 1) = Trim(dr("h5border-left-width").ToString) : h5(18, 2) = Trim(dr("h5border-left-widthUnit").ToString)
            h5(19, 0) = "border-top-style" : h5(19, 1) = Trim(dr("h5border-top-style").ToString) : h5(19, 2) = ""
            h5(20, 0) = "border-right-style" : h5(20, 1) = Trim(dr("h5border-right-style").ToString) : h5(20, 2) = ""
            h5(21, 0) = "border-bottom-style" : h5(21, 1) = Trim(dr("h5border-bottom-style").ToString) : h5(21, 2) = ""
            h5(22, 0) = "border-left-style" : h5(22, 1) = Trim(dr("h5border-left-style").ToString) : h5(22, 2) = ""
            h5(23, 0) = "border-top-color" : h5(23, 1) = Trim(dr("h5border-top-color").ToString) : h5(23, 2) = ""
            h5(24, 0) = "border-right-color" : h5(24, 1) = Trim(dr("h5border-right-color").ToString) : h5(24, 2) = ""
            h5(25, 0) = "border-bottom-color" : h5(25, 1) = Trim(dr("h5border-bottom-color").ToString) : h5(25, 2) = ""
            h5(26, 0) = "border-left-color" : h5(26, 1) = Trim(dr("h5border-left-color").ToString) : h5(26, 2) = ""
            h5Rule = h5
            ' tkH5 goes into st(9).
            Dim tkH5 As String = BuildCssRule(h5Rule)

            'h6
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorH6", Localization.UiLocalizer.UiCulture)
            ' h6 uses the prefix h6 and the label key strCssDiySelectorH6. It is the last heading,
            ' in st(10).
            Dim h6(26, 2) As String
            ' Row 0 for h6 takes its label from strCssDiySelectorH6. This is the last of the
            ' element selectors built here.
            h6(0, 0) = "h6" : h6(0, 1) = ruleTitle : h6(0, 2) = ""
            h6(1, 0) = "margin-top" : h6(1, 1) = Trim(dr("h6Margin-top").ToString) : h6(1, 2) = Trim(dr("h6Margin-topUnit").ToString)
            h6(2, 0) = "margin-right" : h6(2, 1) = Trim(dr("h6Margin-right").ToString) : h6(2, 2) = Trim(dr("h6Margin-rightUnit").ToString)
            h6(3, 0) = "margin-bottom" : h6(3, 1) = Trim(dr("h6Margin-bottom").ToString) : h6(3, 2) = Trim(dr("h6Margin-bottomUnit").ToString)
            h6(4, 0) = "margin-left" : h6(4, 1) = Trim(dr("h6Margin-left").ToString) : h6(4, 2) = Trim(dr("h6Margin-leftUnit").ToString)
            h6(5, 0) = "line-height" : h6(5, 1) = Trim(dr("h6line-height").ToString) : h6(5, 2) = Trim(dr("h6line-heightUnit").ToString)
            h6(6, 0) = "font-family" : h6(6, 1) = Trim(dr("h6font-family").ToString) : h6(6, 2) = ""
            ' h6font-size and h6font-sizeUnit fill row 7.
            h6(7, 0) = "font-size" : h6(7, 1) = Trim(dr("h6font-size").ToString) : h6(7, 2) = Trim(dr("h6font-sizeUnit").ToString)
            h6(8, 0) = "font-weight" : h6(8, 1) = Trim(dr("h6font-weight").ToString) : h6(8, 2) = ""
            h6(9, 0) = "font-style" : h6(9, 1) = Trim(dr("h6font-style").ToString) : h6(9, 2) = ""
            h6(10, 0) = "text-align" : h6(10, 1) = Trim(dr("h6text-align").ToString) : h6(10, 2) = ""
            h6(11, 0) = "text-indent" : h6(11, 1) = Trim(dr("h6text-indent").ToString) : h6(11, 2) = Trim(dr("h6text-indentUnit").ToString)
            h6(12, 0) = "color" : h6(12, 1) = Trim(dr("h6color").ToString) : h6(12, 2) = ""
            h6(13, 0) = "background-color" : h6(13, 1) = Trim(dr("h6background-color").ToString) : h6(13, 2) = ""
            h6(14, 0) = "float" : h6(14, 1) = Trim(dr("h6float").ToString) : h6(14, 2) = ""
            h6(15, 0) = "border-top-width" : h6(15, 1) = Trim(dr("h6border-top-width").ToString) : h6(15, 2) = Trim(dr("h6border-top-widthUnit").ToString)
            h6(16, 0) = "border-right-width" : h6(16, 1) = Trim(dr("h6border-right-width").ToString) : h6(16, 2) = Trim(dr("h6border-right-widthUnit").ToString)
            h6(17, 0) = "border-bottom-width" : h6(17, 1) = Trim(dr("h6border-bottom-width").ToString) : h6(17, 2) = Trim(dr("h6border-bottom-widthUnit").ToString)
            ' h6border-left-width and its unit close the width group for h6.
            h6(18, 0) = "border-left-width" : h6(18, 1) = Trim(dr("h6border-left-width").ToString) : h6(18, 2) = Trim(dr("h6border-left-widthUnit").ToString)
            h6(19, 0) = "border-top-style" : h6(19, 1) = Trim(dr("h6border-top-style").ToString) : h6(19, 2) = ""
            h6(20, 0) = "border-right-style" : h6(20, 1) = Trim(dr("h6border-right-style").ToString) : h6(20, 2) = ""
            h6(21, 0) = "border-bottom-style" : h6(21, 1) = Trim(dr("h6border-bottom-style").ToString) : h6(21, 2) = ""
            h6(22, 0) = "border-left-style" : h6(22, 1) = Trim(dr("h6border-left-style").ToString) : h6(22, 2) = ""
            h6(23, 0) = "border-top-color" : h6(23, 1) = Trim(dr("h6border-top-color").ToString) : h6(23, 2) = ""
            h6(24, 0) = "border-right-color" : h6(24, 1) = Trim(dr("h6border-right-color").ToString) : h6(24, 2) = ""
            h6(25, 0) = "border-bottom-color" : h6(25, 1) = Trim(dr("h6border-bottom-color").ToString) : h6(25, 2) = ""
            h6(26, 0) = "border-left-color" : h6(26, 1) = Trim(dr("h6border-left-color").ToString) : h6(26, 2) = ""
            h6Rule = h6
            ' tkH6 goes into st(10), the last heading slot, directly before .contents.
            Dim tkH6 As String = BuildCssRule(h6Rule)

            '.contents
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorContentsFrame", Localization.UiLocalizer.UiCulture)
            ' The label key strCssDiySelectorContentsFrame does not match the selector .contents;
            ' the columns use the contents prefix. Placed in st(11), directly ahead of the six
            ' level rules.
            Dim contents(26, 2) As String
            ' Row 0 writes .contents with a leading dot, so from here on every selector is a class
            ' rule.
            contents(0, 0) = ".contents" : contents(0, 1) = ruleTitle : contents(0, 2) = ""
            ' contentsMargin-top and contentsMargin-topUnit fill row 1. The prefix contents shares
            ' only its first letter with c1 to c6, so a read here cannot land on one of their
            ' columns by a missing suffix.
            contents(1, 0) = "margin-top" : contents(1, 1) = Trim(dr("contentsMargin-top").ToString) : contents(1, 2) = Trim(dr("contentsMargin-topUnit").ToString)
            contents(2, 0) = "margin-right" : contents(2, 1) = Trim(dr("contentsMargin-right").ToString) : contents(2, 2) = Trim(dr("contentsMargin-rightUnit").ToString)
            contents(3, 0) = "margin-bottom" : contents(3, 1) = Trim(dr("contentsMargin-bottom").ToString) : contents(3, 2) = Trim(dr("contentsMargin-bottomUnit").ToString)
            contents(4, 0) = "margin-left" : contents(4, 1) = Trim(dr("contentsMargin-left").ToString) : contents(4, 2) = Trim(dr("contentsMargin-leftUnit").ToString)
            ' contentsline-height and its unit feed row 5. For example, "2" with an empty unit
            ' cell gives line-height, "2", "".
            contents(5, 0) = "line-height" : contents(5, 1) = Trim(dr("contentsline-height").ToString) : contents(5, 2) = Trim(dr("contentsline-heightUnit").ToString)
            contents(6, 0) = "font-family" : contents(6, 1) = Trim(dr("contentsfont-family").ToString) : contents(6, 2) = ""
            ' contentsfont-size and its unit fill row 7.
            contents(7, 0) = "font-size" : contents(7, 1) = Trim(dr("contentsfont-size").ToString) : contents(7, 2) = Trim(dr("contentsfont-sizeUnit").ToString)
            contents(8, 0) = "font-weight" : contents(8, 1) = Trim(dr("contentsfont-weight").ToString) : contents(8, 2) = ""
            contents(9, 0) = "font-style" : contents(9, 1) = Trim(dr("contentsfont-style").ToString) : contents(9, 2) = ""
            contents(10, 0) = "text-align" : contents(10, 1) = Trim(dr("contentstext-align").ToString) : contents(10, 2) = ""
            ' contentstext-indent and contentstext-indentUnit fill row 11.
            contents(11, 0) = "text-indent" : contents(11, 1) = Trim(dr("contentstext-indent").ToString) : contents(11, 2) = Trim(dr("contentstext-indentUnit").ToString)
            contents(12, 0) = "color" : contents(12, 1) = Trim(dr("contentscolor").ToString) : contents(12, 2) = ""
            contents(13, 0) = "background-color" : contents(13, 1) = Trim(dr("contentsbackground-color").ToString) : contents(13, 2) = ""
            contents(14, 0) = "float" : contents(14, 1) = Trim(dr("contentsfloat").ToString) : contents(14, 2) = ""
            ' contentsborder-top-width and its unit start the width group for .contents.
            contents(15, 0) = "border-top-width" : contents(15, 1) = Trim(dr("contentsborder-top-width").ToString) : contents(15, 2) = Trim(dr("contentsborder-top-widthUnit").ToString)
            contents(16, 0) = "border-right-width" : contents(16, 1) = Trim(dr("contentsborder-right-width").ToString) : contents(16, 2) = Trim(dr("contentsborder-right-widthUnit").ToString)
            contents(17, 0) = "border-bottom-width" : contents(17, 1) = Trim(dr("contentsborder-bottom-width").ToString) : contents(17, 2) = Trim(dr("contentsborder-bottom-widthUnit").ToString)
            contents(18, 0) = "border-left-width" : contents(18, 1) = Trim(dr("contentsborder-left-width").ToString) : contents(18, 2) = Trim(dr("contentsborder-left-widthUnit").ToString)
            contents(19, 0) = "border-top-style" : contents(19, 1) = Trim(dr("contentsborder-top-style").ToString) : contents(19, 2) = ""
            contents(20, 0) = "border-right-style" : contents(20, 1) = Trim(dr("contentsborder-right-style").ToString) : contents(20, 2) = ""
            contents(21, 0) = "border-bottom-style" : contents(21, 1) = Trim(dr("contentsborder-bottom-style").ToString) : contents(21, 2) = ""
            contents(22, 0) = "border-left-style" : contents(22, 1) = Trim(dr("contentsborder-left-style").ToString) : contents(22, 2) = ""
            contents(23, 0) = "border-top-color" : contents(23, 1) = Trim(dr("contentsborder-top-color").ToString) : contents(23, 2) = ""
            contents(24, 0) = "border-right-color" : contents(24, 1) = Trim(dr("contentsborder-right-color").ToString) : contents(24, 2) = ""
            contents(25, 0) = "border-bottom-color" : contents(25, 1) = Trim(dr("contentsborder-bottom-color").ToString) : contents(25, 2) = ""
            ' contentsborder-left-color ends the .contents array.
            contents(26, 0) = "border-left-color" : contents(26, 1) = Trim(dr("contentsborder-left-color").ToString) : contents(26, 2) = ""
            ' Shares the contents array, like the other xRule assignments.
            contentsRule = contents
            ' tkContents holds the .contents rule until it is placed in st(11).
            Dim tkContents As String = BuildCssRule(contentsRule)

            '.c1
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorC1", Localization.UiLocalizer.UiCulture)
            ' .c1 to .c6 each use their own class name, without the dot, as column prefix, and the
            ' matching keys strCssDiySelectorC1 to C6. They fill st(12) to st(17) in order.
            Dim c1(26, 2) As String
            ' Row 0 for .c1 takes its label from strCssDiySelectorC1.
            c1(0, 0) = ".c1" : c1(0, 1) = ruleTitle : c1(0, 2) = ""
            ' Class selectors drop the dot in their column names; the prefix is c1, not .c1.
            c1(1, 0) = "margin-top" : c1(1, 1) = Trim(dr("c1Margin-top").ToString) : c1(1, 2) = Trim(dr("c1Margin-topUnit").ToString)
            ' c1Margin-right and c1Margin-rightUnit fill row 2.
            c1(2, 0) = "margin-right" : c1(2, 1) = Trim(dr("c1Margin-right").ToString) : c1(2, 2) = Trim(dr("c1Margin-rightUnit").ToString)
            c1(3, 0) = "margin-bottom" : c1(3, 1) = Trim(dr("c1Margin-bottom").ToString) : c1(3, 2) = Trim(dr("c1Margin-bottomUnit").ToString)
            c1(4, 0) = "margin-left" : c1(4, 1) = Trim(dr("c1Margin-left").ToString) : c1(4, 2) = Trim(dr("c1Margin-leftUnit").ToString)
            c1(5, 0) = "line-height" : c1(5, 1) = Trim(dr("c1line-height").ToString) : c1(5, 2) = Trim(dr("c1line-heightUnit").ToString)
            c1(6, 0) = "font-family" : c1(6, 1) = Trim(dr("c1font-family").ToString) : c1(6, 2) = ""
            ' c1font-size and c1font-sizeUnit fill row 7. For example, "1.2" and "em" give
            ' font-size, "1.2", "em".
            c1(7, 0) = "font-size" : c1(7, 1) = Trim(dr("c1font-size").ToString) : c1(7, 2) = Trim(dr("c1font-sizeUnit").ToString)
            c1(8, 0) = "font-weight" : c1(8, 1) = Trim(dr("c1font-weight").ToString) : c1(8, 2) = ""
            c1(9, 0) = "font-style" : c1(9, 1) = Trim(dr("c1font-style").ToString) : c1(9, 2) = ""
            c1(10, 0) = "text-align" : c1(10, 1) = Trim(dr("c1text-align").ToString) : c1(10, 2) = ""
            ' c1text-indent and its unit fill row 11. An indent of "0" with an empty unit cell
            ' arrives as "0" and "".
            c1(11, 0) = "text-indent" : c1(11, 1) = Trim(dr("c1text-indent").ToString) : c1(11, 2) = Trim(dr("c1text-indentUnit").ToString)
            c1(12, 0) = "color" : c1(12, 1) = Trim(dr("c1color").ToString) : c1(12, 2) = ""
            c1(13, 0) = "background-color" : c1(13, 1) = Trim(dr("c1background-color").ToString) : c1(13, 2) = ""
            c1(14, 0) = "float" : c1(14, 1) = Trim(dr("c1float").ToString) : c1(14, 2) = ""
            ' c1border-top-width and its unit start the width group for .c1.
            c1(15, 0) = "border-top-width" : c1(15, 1) = Trim(dr("c1border-top-width").ToString) : c1(15, 2) = Trim(dr("c1border-top-widthUnit").ToString)
            c1(16, 0) = "border-right-width" : c1(16, 1) = Trim(dr("c1border-right-width").ToString) : c1(16, 2) = Trim(dr("c1border-right-widthUnit").ToString)
            c1(17, 0) = "border-bottom-width" : c1(17, 1) = Trim(dr("c1border-bottom-width").ToString) : c1(17, 2) = Trim(dr("c1border-bottom-widthUnit").ToString)
            c1(18, 0) = "border-left-width" : c1(18, 1) = Trim(dr("c1border-left-width").ToString) : c1(18, 2) = Trim(dr("c1border-left-widthUnit").ToString)
            c1(19, 0) = "border-top-style" : c1(19, 1) = Trim(dr("c1border-top-style").ToString) : c1(19, 2) = ""
            c1(20, 0) = "border-right-style" : c1(20, 1) = Trim(dr("c1border-right-style").ToString) : c1(20, 2) = ""
            c1(21, 0) = "border-bottom-style" : c1(21, 1) = Trim(dr("c1border-bottom-style").ToString) : c1(21, 2) = ""
            c1(22, 0) = "border-left-style" : c1(22, 1) = Trim(dr("c1border-left-style").ToString) : c1(22, 2) = ""
            c1(23, 0) = "border-top-color" : c1(23, 1) = Trim(dr("c1border-top-color").ToString) : c1(23, 2) = ""
            c1(24, 0) = "border-right-color" : c1(24, 1) = Trim(dr("c1border-right-color").ToString) : c1(24, 2) = ""
            c1(25, 0) = "border-bottom-color" : c1(25, 1) = Trim(dr("c1border-bottom-color").ToString) : c1(25, 2) = ""
            ' c1border-left-color ends the .c1 array.
            c1(26, 0) = "border-left-color" : c1(26, 1) = Trim(dr("c1border-left-color").ToString) : c1(26, 2) = ""
            c1Rule = c1
            ' tkC1 goes into st(12), the first of the six c slots.
            Dim tkC1 As String = BuildCssRule(c1Rule)

            '.c2
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorC2", Localization.UiLocalizer.UiCulture)
            ' .c2 uses the prefix c2. Placed in st(13).
            Dim c2(26, 2) As String
            ' Row 0 for .c2 takes its label from strCssDiySelectorC2.
            c2(0, 0) = ".c2" : c2(0, 1) = ruleTitle : c2(0, 2) = ""
            ' c2Margin-top and its unit fill row 1. Each of the six c blocks reads its own margin
            ' columns, so indents can differ from class to class.
            c2(1, 0) = "margin-top" : c2(1, 1) = Trim(dr("c2Margin-top").ToString) : c2(1, 2) = Trim(dr("c2Margin-topUnit").ToString)
            c2(2, 0) = "margin-right" : c2(2, 1) = Trim(dr("c2Margin-right").ToString) : c2(2, 2) = Trim(dr("c2Margin-rightUnit").ToString)
            c2(3, 0) = "margin-bottom" : c2(3, 1) = Trim(dr("c2Margin-bottom").ToString) : c2(3, 2) = Trim(dr("c2Margin-bottomUnit").ToString)
            c2(4, 0) = "margin-left" : c2(4, 1) = Trim(dr("c2Margin-left").ToString) : c2(4, 2) = Trim(dr("c2Margin-leftUnit").ToString)
            c2(5, 0) = "line-height" : c2(5, 1) = Trim(dr("c2line-height").ToString) : c2(5, 2) = Trim(dr("c2line-heightUnit").ToString)
            c2(6, 0) = "font-family" : c2(6, 1) = Trim(dr("c2font-family").ToString) : c2(6, 2) = ""
            ' c2font-size and its unit fill row 7.
            c2(7, 0) = "font-size" : c2(7, 1) = Trim(dr("c2font-size").ToString) : c2(7, 2) = Trim(dr("c2font-sizeUnit").ToString)
            c2(8, 0) = "font-weight" : c2(8, 1) = Trim(dr("c2font-weight").ToString) : c2(8, 2) = ""
            c2(9, 0) = "font-style" : c2(9, 1) = Trim(dr("c2font-style").ToString) : c2(9, 2) = ""
            c2(10, 0) = "text-align" : c2(10, 1) = Trim(dr("c2text-align").ToString) : c2(10, 2) = ""
            c2(11, 0) = "text-indent" : c2(11, 1) = Trim(dr("c2text-indent").ToString) : c2(11, 2) = Trim(dr("c2text-indentUnit").ToString)
            c2(12, 0) = "color" : c2(12, 1) = Trim(dr("c2color").ToString) : c2(12, 2) = ""
            c2(13, 0) = "background-color" : c2(13, 1) = Trim(dr("c2background-color").ToString) : c2(13, 2) = ""
            c2(14, 0) = "float" : c2(14, 1) = Trim(dr("c2float").ToString) : c2(14, 2) = ""
            ' c2border-top-width and its unit start the width group.
            c2(15, 0) = "border-top-width" : c2(15, 1) = Trim(dr("c2border-top-width").ToString) : c2(15, 2) = Trim(dr("c2border-top-widthUnit").ToString)
            c2(16, 0) = "border-right-width" : c2(16, 1) = Trim(dr("c2border-right-width").ToString) : c2(16, 2) = Trim(dr("c2border-right-widthUnit").ToString)
            c2(17, 0) = "border-bottom-width" : c2(17, 1) = Trim(dr("c2border-bottom-width").ToString) : c2(17, 2) = Trim(dr("c2border-bottom-widthUnit").ToString)
            c2(18, 0) = "border-left-width" : c2(18, 1) = Trim(dr("c2border-left-width").ToString) : c2(18, 2) = Trim(dr("c2border-left-widthUnit").ToString)
            c2(19, 0) = "border-top-style" : c2(19, 1) = Trim(dr("c2border-top-style").ToString) : c2(19, 2) = ""
            c2(20, 0) = "border-right-style" : c2(20, 1) = Trim(dr("c2border-right-style").ToString) : c2(20, 2) = ""
            c2(21, 0) = "border-bottom-style" : c2(21, 1) = Trim(dr("c2border-bottom-style").ToString) : c2(21, 2) = ""
            c2(22, 0) = "border-left-style" : c2(22, 1) = Trim(dr("c2border-left-style").ToString) : c2(22, 2) = ""
            c2(23, 0) = "border-top-color" : c2(23, 1) = Trim(dr("c2border-top-color").ToString) : c2(23, 2) = ""
            c2(24, 0) = "border-right-color" : c2(24, 1) = Trim(dr("c2border-right-color").ToString) : c2(24, 2) = ""
            c2(25, 0) = "border-bottom-color" : c2(25, 1) = Trim(dr("c2border-bottom-color").ToString) : c2(25, 2) = ""
            c2(26, 0) = "border-left-color" : c2(26, 1) = Trim(dr("c2border-left-color").ToString) : c2(26, 2) = ""
            c2Rule = c2
            ' tkC2 goes into st(13).
            Dim tkC2 As String = BuildCssRule(c2Rule)

            '.c3
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorC3", Localization.UiLocalizer.UiCulture)
            ' .c3 uses the prefix c3. Placed in st(14).
            Dim c3(26, 2) As String
            ' Row 0 for .c3 takes its label from strCssDiySelectorC3.
            c3(0, 0) = ".c3" : c3(0, 1) = ruleTitle : c3(0, 2) = ""
            ' c3Margin-top and c3Margin-topUnit fill row 1.
            c3(1, 0) = "margin-top" : c3(1, 1) = Trim(dr("c3Margin-top").ToString) : c3(1, 2) = Trim(dr("c3Margin-topUnit").ToString)
            c3(2, 0) = "margin-right" : c3(2, 1) = Trim(dr("c3Margin-right").ToString) : c3(2, 2) = Trim(dr("c3Margin-rightUnit").ToString)
            c3(3, 0) = "margin-bottom" : c3(3, 1) = Trim(dr("c3Margin-bottom").ToString) : c3(3, 2) = Trim(dr("c3Margin-bottomUnit").ToString)
            c3(4, 0) = "margin-left" : c3(4, 1) = Trim(dr("c3Margin-left").ToString) : c3(4, 2) = Trim(dr("c3Margin-leftUnit").ToString)
            c3(5, 0) = "line-height" : c3(5, 1) = Trim(dr("c3line-height").ToString) : c3(5, 2) = Trim(dr("c3line-heightUnit").ToString)
            c3(6, 0) = "font-family" : c3(6, 1) = Trim(dr("c3font-family").ToString) : c3(6, 2) = ""
            ' c3font-size and its unit fill row 7.
            c3(7, 0) = "font-size" : c3(7, 1) = Trim(dr("c3font-size").ToString) : c3(7, 2) = Trim(dr("c3font-sizeUnit").ToString)
            c3(8, 0) = "font-weight" : c3(8, 1) = Trim(dr("c3font-weight").ToString) : c3(8, 2) = ""
            c3(9, 0) = "font-style" : c3(9, 1) = Trim(dr("c3font-style").ToString) : c3(9, 2) = ""
            c3(10, 0) = "text-align" : c3(10, 1) = Trim(dr("c3text-align").ToString) : c3(10, 2) = ""
            ' c3text-indent and its unit fill row 11.
            c3(11, 0) = "text-indent" : c3(11, 1) = Trim(dr("c3text-indent").ToString) : c3(11, 2) = Trim(dr("c3text-indentUnit").ToString)
            c3(12, 0) = "color" : c3(12, 1) = Trim(dr("c3color").ToString) : c3(12, 2) = ""
            c3(13, 0) = "background-color" : c3(13, 1) = Trim(dr("c3background-color").ToString) : c3(13, 2) = ""
            c3(14, 0) = "float" : c3(14, 1) = Trim(dr("c3float").ToString) : c3(14, 2) = ""
            c3(15, 0) = "border-top-width" : c3(15, 1) = Trim(dr("c3border-top-width").ToString) : c3(15, 2) = Trim(dr("c3border-top-widthUnit").ToString)
            c3(16, 0) = "border-right-width" : c3(16, 1) = Trim(dr("c3border-right-width").ToString) : c3(16, 2) = Trim(dr("c3border-right-widthUnit").ToString)
            c3(17, 0) = "border-bottom-width" : c3(17, 1) = Trim(dr("c3border-bottom-width").ToString) : c3(17, 2) = Trim(dr("c3border-bottom-widthUnit").ToString)
            c3(18, 0) = "border-left-width" : c3(18, 1) = Trim(dr("c3border-left-width").ToString) : c3(18, 2) = Trim(dr("c3border-left-widthUnit").ToString)
            c3(19, 0) = "border-top-style" : c3(19, 1) = Trim(dr("c3border-top-style").ToString) : c3(19, 2) = ""
            c3(20, 0) = "border-right-style" : c3(20, 1) = Trim(dr("c3border-right-style").ToString) : c3(20, 2) = ""
            c3(21, 0) = "border-bottom-style" : c3(21, 1) = Trim(dr("c3border-bottom-style").ToString) : c3(21, 2) = ""
            c3(22, 0) = "border-left-style" : c3(22, 1) = Trim(dr("c3border-left-style").ToString) : c3(22, 2) = ""
            c3(23, 0) = "border-top-color" : c3(23, 1) = Trim(dr("c3border-top-color").ToString) : c3(23, 2) = ""
            c3(24, 0) = "border-right-color" : c3(24, 1) = Trim(dr("c3border-right-color").ToString) : c3(24, 2) = ""
            c3(25, 0) = "border-bottom-color" : c3(25, 1) = Trim(dr("c3border-bottom-color").ToString) : c3(25, 2) = ""
            c3(26, 0) = "border-left-color" : c3(26, 1) = Trim(dr("c3border-left-color").ToString) : c3(26, 2) = ""
            c3Rule = c3
            ' tkC3 goes into st(14).
            Dim tkC3 As String = BuildCssRule(c3Rule)

            '.c4
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorC4", Localization.UiLocalizer.UiCulture)
            ' .c4 uses the prefix c4. Placed in st(15).
            Dim c4(26, 2) As String
            ' Row 0 for .c4 takes its label from strCssDiySelectorC4.
            c4(0, 0) = ".c4" : c4(0, 1) = ruleTitle : c4(0, 2) = ""
            ' c4Margin-top and its unit fill row 1.
            c4(1, 0) = "margin-top" : c4(1, 1) = Trim(dr("c4Margin-top").ToString) : c4(1, 2) = Trim(dr("c4Margin-topUnit").ToString)
            c4(2, 0) = "margin-right" : c4(2, 1) = Trim(dr("c4Margin-right").ToString) : c4(2, 2) = Trim(dr("c4Margin-rightUnit").ToString)
            c4(3, 0) = "margin-bottom" : c4(3, 1) = Trim(dr("c4Margin-bottom").ToString) : c4(3, 2) = Trim(dr("c4Margin-bottomUnit").ToString)
            c4(4, 0) = "margin-left" : c4(4, 1) = Trim(dr("c4Margin-left").ToString) : c4(4, 2) = Trim(dr("c4Margin-leftUnit").ToString)
            c4(5, 0) = "line-height" : c4(5, 1) = Trim(dr("c4line-height").ToString) : c4(5, 2) = Trim(dr("c4line-heightUnit").ToString)
            c4(6, 0) = "font-family" : c4(6, 1) = Trim(dr("c4font-family").ToString) : c4(6, 2) = ""
            ' c4font-size and its unit fill row 7.
            c4(7, 0) = "font-size" : c4(7, 1) = Trim(dr("c4font-size").ToString) : c4(7, 2) = Trim(dr("c4font-sizeUnit").ToString)
            c4(8, 0) = "font-weight" : c4(8, 1) = Trim(dr("c4font-weight").ToString) : c4(8, 2) = ""
            c4(9, 0) = "font-style" : c4(9, 1) = Trim(dr("c4font-style").ToString) : c4(9, 2) = ""
            c4(10, 0) = "text-align" : c4(10, 1) = Trim(dr("c4text-align").ToString) : c4(10, 2) = ""
            c4(11, 0) = "text-indent" : c4(11, 1) = Trim(dr("c4text-indent").ToString) : c4(11, 2) = Trim(dr("c4text-indentUnit").ToString)
            c4(12, 0) = "color" : c4(12, 1) = Trim(dr("c4color").ToString) : c4(12, 2) = ""
            c4(13, 0) = "background-color" : c4(13, 1) = Trim(dr("c4background-color").ToString) : c4(13, 2) = ""
            c4(14, 0) = "float" : c4(14, 1) = Trim(dr("c4float").ToString) : c4(14, 2) = ""
            c4(15, 0) = "border-top-width" : c4(15, 1) = Trim(dr("c4border-top-width").ToString) : c4(15, 2) = Trim(dr("c4border-top-widthUnit").ToString)
            c4(16, 0) = "border-right-width" : c4(16, 1) = Trim(dr("c4border-right-width").ToString) : c4(16, 2) = Trim(dr("c4border-right-widthUnit").ToString)
            c4(17, 0) = "border-bottom-width" : c4(17, 1) = Trim(dr("c4border-bottom-width").ToString) : c4(17, 2) = Trim(dr("c4border-bottom-widthUnit").ToString)
            c4(18, 0) = "border-left-width" : c4(18, 1) = Trim(dr("c4border-left-width").ToString) : c4(18, 2) = Trim(dr("c4border-left-widthUnit").ToString)
            c4(19, 0) = "border-top-style" : c4(19, 1) = Trim(dr("c4border-top-style").ToString) : c4(19, 2) = ""
            c4(20, 0) = "border-right-style" : c4(20, 1) = Trim(dr("c4border-right-style").ToString) : c4(20, 2) = ""
            c4(21, 0) = "border-bottom-style" : c4(21, 1) = Trim(dr("c4border-bottom-style").ToString) : c4(21, 2) = ""
            c4(22, 0) = "border-left-style" : c4(22, 1) = Trim(dr("c4border-left-style").ToString) : c4(22, 2) = ""
            c4(23, 0) = "border-top-color" : c4(23, 1) = Trim(dr("c4border-top-color").ToString) : c4(23, 2) = ""
            c4(24, 0) = "border-right-color" : c4(24, 1) = Trim(dr("c4border-right-color").ToString) : c4(24, 2) = ""
            c4(25, 0) = "border-bottom-color" : c4(25, 1) = Trim(dr("c4border-bottom-color").ToString) : c4(25, 2) = ""
            c4(26, 0) = "border-left-color" : c4(26, 1) = Trim(dr("c4border-left-color").ToString) : c4(26, 2) = ""
            c4Rule = c4
            ' tkC4 goes into st(15).
            Dim tkC4 As String = BuildCssRule(c4Rule)

            '.c5
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorC5", Localization.UiLocalizer.UiCulture)
            ' .c5 uses the prefix c5. Placed in st(16).
            Dim c5(26, 2) As String
            ' Row 0 for .c5 takes its label from strCssDiySelectorC5.
            c5(0, 0) = ".c5" : c5(0, 1) = ruleTitle : c5(0, 2) = ""
            ' c5Margin-top and its unit fill row 1.
            c5(1, 0) = "margin-top" : c5(1, 1) = Trim(dr("c5Margin-top").ToString) : c5(1, 2) = Trim(dr("c5Margin-topUnit").ToString)
            c5(2, 0) = "margin-right" : c5(2, 1) = Trim(dr("c5Margin-right").ToString) : c5(2, 2) = Trim(dr("c5Margin-rightUnit").ToString)
            c5(3, 0) = "margin-bottom" : c5(3, 1) = Trim(dr("c5Margin-bottom").ToString) : c5(3, 2) = Trim(dr("c5Margin-bottomUnit").ToString)
            c5(4, 0) = "margin-left" : c5(4, 1) = Trim(dr("c5Margin-left").ToString) : c5(4, 2) = Trim(dr("c5Margin-leftUnit").ToString)
            c5(5, 0) = "line-height" : c5(5, 1) = Trim(dr("c5line-height").ToString) : c5(5, 2) = Trim(dr("c5line-heightUnit").ToString)
            c5(6, 0) = "font-family" : c5(6, 1) = Trim(dr("c5font-family").ToString) : c5(6, 2) = ""
            ' c5font-size and its unit fill row 7.
            c5(7, 0) = "font-size" : c5(7, 1) = Trim(dr("c5font-size").ToString) : c5(7, 2) = Trim(dr("c5font-sizeUnit").ToString)
            c5(8, 0) = "font-weight" : c5(8, 1) = Trim(dr("c5font-weight").ToString) : c5(8, 2) = ""
            c5(9, 0) = "font-style" : c5(9, 1) = Trim(dr("c5font-style").ToString) : c5(9, 2) = ""
            c5(10, 0) = "text-align" : c5(10, 1) = Trim(dr("c5text-align").ToString) : c5(10, 2) = ""
            c5(11, 0) = "text-indent" : c5(11, 1) = Trim(dr("c5text-indent").ToString) : c5(11, 2) = Trim(dr("c5text-indentUnit").ToString)
            c5(12, 0) = "color" : c5(12, 1) = Trim(dr("c5color").ToString) : c5(12, 2) = ""
            c5(13, 0) = "background-color" : c5(13, 1) = Trim(dr("c5background-color").ToString) : c5(13, 2) = ""
            c5(14, 0) = "float" : c5(14, 1) = Trim(dr("c5float").ToString) : c5(14, 2) = ""
            c5(15, 0) = "border-top-width" : c5(15, 1) = Trim(dr("c5border-top-width").ToString) : c5(15, 2) = Trim(dr("c5border-top-widthUnit").ToString)
            c5(16, 0) = "border-right-width" : c5(16, 1) = Trim(dr("c5border-right-width").ToString) : c5(16, 2) = Trim(dr("c5border-right-widthUnit").ToString)
            c5(17, 0) = "border-bottom-width" : c5(17, 1) = Trim(dr("c5border-bottom-width").ToString) : c5(17, 2) = Trim(dr("c5border-bottom-widthUnit").ToString)
            c5(18, 0) = "border-left-width" : c5(18, 1) = Trim(dr("c5border-left-width").ToString) : c5(18, 2) = Trim(dr("c5border-left-widthUnit").ToString)
            c5(19, 0) = "border-top-style" : c5(19, 1) = Trim(dr("c5border-top-style").ToString) : c5(19, 2) = ""
            c5(20, 0) = "border-right-style" : c5(20, 1) = Trim(dr("c5border-right-style").ToString) : c5(20, 2) = ""
            c5(21, 0) = "border-bottom-style" : c5(21, 1) = Trim(dr("c5border-bottom-style").ToString) : c5(21, 2) = ""
            c5(22, 0) = "border-left-style" : c5(22, 1) = Trim(dr("c5border-left-style").ToString) : c5(22, 2) = ""
            c5(23, 0) = "border-top-color" : c5(23, 1) = Trim(dr("c5border-top-color").ToString) : c5(23, 2) = ""
            c5(24, 0) = "border-right-color" : c5(24, 1) = Trim(dr("c5border-right-color").ToString) : c5(24, 2) = ""
            c5(25, 0) = "border-bottom-color" : c5(25, 1) = Trim(dr("c5border-bottom-color").ToString) : c5(25, 2) = ""
            c5(26, 0) = "border-left-color" : c5(26, 1) = Trim(dr("c5border-left-color").ToString) : c5(26, 2) = ""
            c5Rule = c5
            ' tkC5 goes into st(16).
            Dim tkC5 As String = BuildCssRule(c5Rule)

            '.c6
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorC6", Localization.UiLocalizer.UiCulture)
            ' .c6 uses the prefix c6. It is the last level rule, in st(17).
            Dim c6(26, 2) As String
            ' Row 0 for .c6 takes its label from strCssDiySelectorC6.
            c6(0, 0) = ".c6" : c6(0, 1) = ruleTitle : c6(0, 2) = ""
            ' c6Margin-top and c6Margin-topUnit fill row 1.
            c6(1, 0) = "margin-top" : c6(1, 1) = Trim(dr("c6Margin-top").ToString) : c6(1, 2) = Trim(dr("c6Margin-topUnit").ToString)
            c6(2, 0) = "margin-right" : c6(2, 1) = Trim(dr("c6Margin-right").ToString) : c6(2, 2) = Trim(dr("c6Margin-rightUnit").ToString)
            c6(3, 0) = "margin-bottom" : c6(3, 1) = Trim(dr("c6Margin-bottom").ToString) : c6(3, 2) = Trim(dr("c6Margin-bottomUnit").ToString)
            c6(4, 0) = "margin-left" : c6(4, 1) = Trim(dr("c6Margin-left").ToString) : c6(4, 2) = Trim(dr("c6Margin-leftUnit").ToString)
            c6(5, 0) = "line-height" : c6(5, 1) = Trim(dr("c6line-height").ToString) : c6(5, 2) = Trim(dr("c6line-heightUnit").ToString)
            c6(6, 0) = "font-family" : c6(6, 1) = Trim(dr("c6font-family").ToString) : c6(6, 2) = ""
            ' c6font-size and its unit fill row 7.
            c6(7, 0) = "font-size" : c6(7, 1) = Trim(dr("c6font-size").ToString) : c6(7, 2) = Trim(dr("c6font-sizeUnit").ToString)
            c6(8, 0) = "font-weight" : c6(8, 1) = Trim(dr("c6font-weight").ToString) : c6(8, 2) = ""
            c6(9, 0) = "font-style" : c6(9, 1) = Trim(dr("c6font-style").ToString) : c6(9, 2) = ""
            c6(10, 0) = "text-align" : c6(10, 1) = Trim(dr("c6text-align").ToString) : c6(10, 2) = ""
            c6(11, 0) = "text-indent" : c6(11, 1) = Trim(dr("c6text-indent").ToString) : c6(11, 2) = Trim(dr("c6text-indentUnit").ToString)
            c6(12, 0) = "color" : c6(12, 1) = Trim(dr("c6color").ToString) : c6(12, 2) = ""
            c6(13, 0) = "background-color" : c6(13, 1) = Trim(dr("c6background-color").ToString) : c6(13, 2) = ""
            c6(14, 0) = "float" : c6(14, 1) = Trim(dr("c6float").ToString) : c6(14, 2) = ""
            c6(15, 0) = "border-top-width" : c6(15, 1) = Trim(dr("c6border-top-width").ToString) : c6(15, 2) = Trim(dr("c6border-top-widthUnit").ToString)
            c6(16, 0) = "border-right-width" : c6(16, 1) = Trim(dr("c6border-right-width").ToString) : c6(16, 2) = Trim(dr("c6border-right-widthUnit").ToString)
            c6(17, 0) = "border-bottom-width" : c6(17, 1) = Trim(dr("c6border-bottom-width").ToString) : c6(17, 2) = Trim(dr("c6border-bottom-widthUnit").ToString)
            c6(18, 0) = "border-left-width" : c6(18, 1) = Trim(dr("c6border-left-width").ToString) : c6(18, 2) = Trim(dr("c6border-left-widthUnit").ToString)
            c6(19, 0) = "border-top-style" : c6(19, 1) = Trim(dr("c6border-top-style").ToString) : c6(19, 2) = ""
            c6(20, 0) = "border-right-style" : c6(20, 1) = Trim(dr("c6border-right-style").ToString) : c6(20, 2) = ""
            c6(21, 0) = "border-bottom-style" : c6(21, 1) = Trim(dr("c6border-bottom-style").ToString) : c6(21, 2) = ""
            c6(22, 0) = "border-left-style" : c6(22, 1) = Trim(dr("c6border-left-style").ToString) : c6(22, 2) = ""
            c6(23, 0) = "border-top-color" : c6(23, 1) = Trim(dr("c6border-top-color").ToString) : c6(23, 2) = ""
            c6(24, 0) = "border-right-color" : c6(24, 1) = Trim(dr("c6border-right-color").ToString) : c6(24, 2) = ""
            c6(25, 0) = "border-bottom-color" : c6(25, 1) = Trim(dr("c6border-bottom-color").ToString) : c6(25, 2) = ""
            ' c6border-left-color ends the .c6 array and, with it, the six c blocks.
            c6(26, 0) = "border-left-color" : c6(26, 1) = Trim(dr("c6border-left-color").ToString) : c6(26, 2) = ""
            c6Rule = c6
            ' tkC6 goes into st(17), after the other five c rules and before the first title-page
            ' rule.
            Dim tkC6 As String = BuildCssRule(c6Rule)

            '.bookname
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorBooktitle", Localization.UiLocalizer.UiCulture)
            ' One rule, three different names. The selector is .bookname, the columns start with
            ' bookname, the label key is strCssDiySelectorBooktitle, and the result variable is
            ' tkBooktitle. Renaming any one of them does not rename the others, so check all of
            ' them together. This is the first title-page rule, st(18).
            Dim bookname(26, 2) As String
            ' Row 0 writes the selector .bookname together with the label loaded from
            ' strCssDiySelectorBooktitle.
            bookname(0, 0) = ".bookname" : bookname(0, 1) = ruleTitle : bookname(0, 2) = ""
            ' The column prefix is bookname, not booktitle, even though the label key above uses
            ' the word Booktitle.
            bookname(1, 0) = "margin-top" : bookname(1, 1) = Trim(dr("booknameMargin-top").ToString) : bookname(1, 2) = Trim(dr("booknameMargin-topUnit").ToString)
            ' booknameMargin-right and its unit fill row 2.
            bookname(2, 0) = "margin-right" : bookname(2, 1) = Trim(dr("booknameMargin-right").ToString) : bookname(2, 2) = Trim(dr("booknameMargin-rightUnit").ToString)
            bookname(3, 0) = "margin-bottom" : bookname(3, 1) = Trim(dr("booknameMargin-bottom").ToString) : bookname(3, 2) = Trim(dr("booknameMargin-bottomUnit").ToString)
            bookname(4, 0) = "margin-left" : bookname(4, 1) = Trim(dr("booknameMargin-left").ToString) : bookname(4, 2) = Trim(dr("booknameMargin-leftUnit").ToString)
            bookname(5, 0) = "line-height" : bookname(5, 1) = Trim(dr("booknameline-height").ToString) : bookname(5, 2) = Trim(dr("booknameline-heightUnit").ToString)
            bookname(6, 0) = "font-family" : bookname(6, 1) = Trim(dr("booknamefont-family").ToString) : bookname(6, 2) = ""
            ' booknamefont-size and booknamefont-sizeUnit fill row 7. For example, "2" and "em"
            ' give font-size, "2", "em".
            bookname(7, 0) = "font-size" : bookname(7, 1) = Trim(dr("booknamefont-size").ToString) : bookname(7, 2) = Trim(dr("booknamefont-sizeUnit").ToString)
            bookname(8, 0) = "font-weight" : bookname(8, 1) = Trim(dr("booknamefont-weight").ToString) : bookname(8, 2) = ""
            bookname(9, 0) = "font-style" : bookname(9, 1) = Trim(dr("booknamefont-style").ToString) : bookname(9, 2) = ""
            ' booknametext-align carries the alignment keyword as text.
            bookname(10, 0) = "text-align" : bookname(10, 1) = Trim(dr("booknametext-align").ToString) : bookname(10, 2) = ""
            bookname(11, 0) = "text-indent" : bookname(11, 1) = Trim(dr("booknametext-indent").ToString) : bookname(11, 2) = Trim(dr("booknametext-indentUnit").ToString)
            bookname(12, 0) = "color" : bookname(12, 1) = Trim(dr("booknamecolor").ToString) : bookname(12, 2) = ""
            bookname(13, 0) = "background-color" : bookname(13, 1) = Trim(dr("booknamebackground-color").ToString) : bookname(13, 2) = ""
            bookname(14, 0) = "float" : bookname(14, 1) = Trim(dr("booknamefloat").ToString) : bookname(14, 2) = ""
            bookname(15, 0) = "border-top-width" : bookname(15, 1) = Trim(dr("booknameborder-top-width").ToString) : bookname(15, 2) = Trim(dr("booknameborder-top-widthUnit").ToString)
            bookname(16, 0) = "border-right-width" : bookname(16, 1) = Trim(dr("booknameborder-right-width").ToString) : bookname(16, 2) = Trim(dr("booknameborder-right-widthUnit").ToString)
            bookname(17, 0) = "border-bottom-width" : bookname(17, 1) = Trim(dr("booknameborder-bottom-width").ToString) : bookname(17, 2) = Trim(dr("booknameborder-bottom-widthUnit").ToString)
            bookname(18, 0) = "border-left-width" : bookname(18, 1) = Trim(dr("booknameborder-left-width").ToString) : bookname(18, 2) = Trim(dr("booknameborder-left-widthUnit").ToString)
            bookname(19, 0) = "border-top-style" : bookname(19, 1) = Trim(dr("booknameborder-top-style").ToString) : bookname(19, 2) = ""
            bookname(20, 0) = "border-right-style" : bookname(20, 1) = Trim(dr("booknameborder-right-style").ToString) : bookname(20, 2) = ""
            bookname(21, 0) = "border-bottom-style" : bookname(21, 1) = Trim(dr("booknameborder-bottom-style").ToString) : bookname(21, 2) = ""
            bookname(22, 0) = "border-left-style" : bookname(22, 1) = Trim(dr("booknameborder-left-style").ToString) : bookname(22, 2) = ""
            bookname(23, 0) = "border-top-color" : bookname(23, 1) = Trim(dr("booknameborder-top-color").ToString) : bookname(23, 2) = ""
            bookname(24, 0) = "border-right-color" : bookname(24, 1) = Trim(dr("booknameborder-right-color").ToString) : bookname(24, 2) = ""
            bookname(25, 0) = "border-bottom-color" : bookname(25, 1) = Trim(dr("booknameborder-bottom-color").ToString) : bookname(25, 2) = ""
            ' booknameborder-left-color ends the .bookname array.
            bookname(26, 0) = "border-left-color" : bookname(26, 1) = Trim(dr("booknameborder-left-color").ToString) : bookname(26, 2) = ""
            ' Shares the bookname array, like the other xRule assignments.
            booknameRule = bookname
            ' The result goes into tkBooktitle and then into st(18). The variable carries the
            ' label key's word rather than the selector's.
            Dim tkBooktitle As String = BuildCssRule(booknameRule)

            '.bookauthor
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorBookauthor", Localization.UiLocalizer.UiCulture)
            ' The array is called bookau, but the selector is .bookauthor and the columns start
            ' with the full word bookauthor. Shortening the column prefix to match the array name
            ' would throw on the first read. Placed in st(19).
            Dim bookau(26, 2) As String
            ' Row 0 writes .bookauthor, with the label loaded from strCssDiySelectorBookauthor.
            bookau(0, 0) = ".bookauthor" : bookau(0, 1) = ruleTitle : bookau(0, 2) = ""
            ' Reads use the full bookauthor prefix, not the bookau of the array name.
            bookau(1, 0) = "margin-top" : bookau(1, 1) = Trim(dr("bookauthorMargin-top").ToString) : bookau(1, 2) = Trim(dr("bookauthorMargin-topUnit").ToString)
            ' bookauthorMargin-right and its unit fill row 2.
            bookau(2, 0) = "margin-right" : bookau(2, 1) = Trim(dr("bookauthorMargin-right").ToString) : bookau(2, 2) = Trim(dr("bookauthorMargin-rightUnit").ToString)
            bookau(3, 0) = "margin-bottom" : bookau(3, 1) = Trim(dr("bookauthorMargin-bottom").ToString) : bookau(3, 2) = Trim(dr("bookauthorMargin-bottomUnit").ToString)
            bookau(4, 0) = "margin-left" : bookau(4, 1) = Trim(dr("bookauthorMargin-left").ToString) : bookau(4, 2) = Trim(dr("bookauthorMargin-leftUnit").ToString)
            bookau(5, 0) = "line-height" : bookau(5, 1) = Trim(dr("bookauthorline-height").ToString) : bookau(5, 2) = Trim(dr("bookauthorline-heightUnit").ToString)
            bookau(6, 0) = "font-family" : bookau(6, 1) = Trim(dr("bookauthorfont-family").ToString) : bookau(6, 2) = ""
            ' bookauthorfont-size and its unit fill row 7.
            bookau(7, 0) = "font-size" : bookau(7, 1) = Trim(dr("bookauthorfont-size").ToString) : bookau(7, 2) = Trim(dr("bookauthorfont-sizeUnit").ToString)
            bookau(8, 0) = "font-weight" : bookau(8, 1) = Trim(dr("bookauthorfont-weight").ToString) : bookau(8, 2) = ""
            bookau(9, 0) = "font-style" : bookau(9, 1) = Trim(dr("bookauthorfont-style").ToString) : bookau(9, 2) = ""
            bookau(10, 0) = "text-align" : bookau(10, 1) = Trim(dr("bookauthortext-align").ToString) : bookau(10, 2) = ""
            bookau(11, 0) = "text-indent" : bookau(11, 1) = Trim(dr("bookauthortext-indent").ToString) : bookau(11, 2) = Trim(dr("bookauthortext-indentUnit").ToString)
            bookau(12, 0) = "color" : bookau(12, 1) = Trim(dr("bookauthorcolor").ToString) : bookau(12, 2) = ""
            bookau(13, 0) = "background-color" : bookau(13, 1) = Trim(dr("bookauthorbackground-color").ToString) : bookau(13, 2) = ""
            bookau(14, 0) = "float" : bookau(14, 1) = Trim(dr("bookauthorfloat").ToString) : bookau(14, 2) = ""
            bookau(15, 0) = "border-top-width" : bookau(15, 1) = Trim(dr("bookauthorborder-top-width").ToString) : bookau(15, 2) = Trim(dr("bookauthorborder-top-widthUnit").ToString)
            bookau(16, 0) = "border-right-width" : bookau(16, 1) = Trim(dr("bookauthorborder-right-width").ToString) : bookau(16, 2) = Trim(dr("bookauthorborder-right-widthUnit").ToString)
            bookau(17, 0) = "border-bottom-width" : bookau(17, 1) = Trim(dr("bookauthorborder-bottom-width").ToString) : bookau(17, 2) = Trim(dr("bookauthorborder-bottom-widthUnit").ToString)
            bookau(18, 0) = "border-left-width" : bookau(18, 1) = Trim(dr("bookauthorborder-left-width").ToString) : bookau(18, 2) = Trim(dr("bookauthorborder-left-widthUnit").ToString)
            bookau(19, 0) = "border-top-style" : bookau(19, 1) = Trim(dr("bookauthorborder-top-style").ToString) : bookau(19, 2) = ""
            bookau(20, 0) = "border-right-style" : bookau(20, 1) = Trim(dr("bookauthorborder-right-style").ToString) : bookau(20, 2) = ""
            bookau(21, 0) = "border-bottom-style" : bookau(21, 1) = Trim(dr("bookauthorborder-bottom-style").ToString) : bookau(21, 2) = ""
            bookau(22, 0) = "border-left-style" : bookau(22, 1) = Trim(dr("bookauthorborder-left-style").ToString) : bookau(22, 2) = ""
            bookau(23, 0) = "border-top-color" : bookau(23, 1) = Trim(dr("bookauthorborder-top-color").ToString) : bookau(23, 2) = ""
            bookau(24, 0) = "border-right-color" : bookau(24, 1) = Trim(dr("bookauthorborder-right-color").ToString) : bookau(24, 2) = ""
            bookau(25, 0) = "border-bottom-color" : bookau(25, 1) = Trim(dr("bookauthorborder-bottom-color").ToString) : bookau(25, 2) = ""
            ' bookauthorborder-left-color ends the bookau array.
            bookau(26, 0) = "border-left-color" : bookau(26, 1) = Trim(dr("bookauthorborder-left-color").ToString) : bookau(26, 2) = ""
            ' bookauRule shares the bookau array.
            bookauRule = bookau
            ' tkBookau goes into st(19).
            Dim tkBookau As String = BuildCssRule(bookauRule)

            '.booktranslator
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorBooktranslator", Localization.UiLocalizer.UiCulture)
            ' Same pattern as .bookauthor: the array is booktr, while the selector, the columns
            ' and the label key all use the full word booktranslator. Placed in st(20).
            Dim booktr(26, 2) As String
            ' Row 0 writes .booktranslator, with the label loaded from
            ' strCssDiySelectorBooktranslator.
            booktr(0, 0) = ".booktranslator" : booktr(0, 1) = ruleTitle : booktr(0, 2) = ""
            ' Reads use the full booktranslator prefix, not the booktr of the array name.
            booktr(1, 0) = "margin-top" : booktr(1, 1) = Trim(dr("booktranslatorMargin-top").ToString) : booktr(1, 2) = Trim(dr("booktranslatorMargin-topUnit").ToString)
            ' booktranslatorMargin-right and its unit fill row 2.
            booktr(2, 0) = "margin-right" : booktr(2, 1) = Trim(dr("booktranslatorMargin-right").ToString) : booktr(2, 2) = Trim(dr("booktranslatorMargin-rightUnit").ToString)
            booktr(3, 0) = "margin-bottom" : booktr(3, 1) = Trim(dr("booktranslatorMargin-bottom").ToString) : booktr(3, 2) = Trim(dr("booktranslatorMargin-bottomUnit").ToString)
            booktr(4, 0) = "margin-left" : booktr(4, 1) = Trim(dr("booktranslatorMargin-left").ToString) : booktr(4, 2) = Trim(dr("booktranslatorMargin-leftUnit").ToString)
            booktr(5, 0) = "line-height" : booktr(5, 1) = Trim(dr("booktranslatorline-height").ToString) : booktr(5, 2) = Trim(dr("booktranslatorline-heightUnit").ToString)
            booktr(6, 0) = "font-family" : booktr(6, 1) = Trim(dr("booktranslatorfont-family").ToString) : booktr(6, 2) = ""
            ' booktranslatorfont-size and its unit fill row 7.
            booktr(7, 0) = "font-size" : booktr(7, 1) = Trim(dr("booktranslatorfont-size").ToString) : booktr(7, 2) = Trim(dr("booktranslatorfont-sizeUnit").ToString)
            booktr(8, 0) = "font-weight" : booktr(8, 1) = Trim(dr("booktranslatorfont-weight").ToString) : booktr(8, 2) = ""
            booktr(9, 0) = "font-style" : booktr(9, 1) = Trim(dr("booktranslatorfont-style").ToString) : booktr(9, 2) = ""
            booktr(10, 0) = "text-align" : booktr(10, 1) = Trim(dr("booktranslatortext-align").ToString) : booktr(10, 2) = ""
            booktr(11, 0) = "text-indent" : booktr(11, 1) = Trim(dr("booktranslatortext-indent").ToString) : booktr(11, 2) = Trim(dr("booktranslatortext-indentUnit").ToString)
            booktr(12, 0) = "color" : booktr(12, 1) = Trim(dr("booktranslatorcolor").ToString) : booktr(12, 2) = ""
            booktr(13, 0) = "background-color" : booktr(13, 1) = Trim(dr("booktranslatorbackground-color").ToString) : booktr(13, 2) = ""
            booktr(14, 0) = "float" : booktr(14, 1) = Trim(dr("booktranslatorfloat").ToString) : booktr(14, 2) = ""
            booktr(15, 0) = "border-top-width" : booktr(15, 1) = Trim(dr("booktranslatorborder-top-width").ToString) : booktr(15, 2) = Trim(dr("booktranslatorborder-top-widthUnit").ToString)
            booktr(16, 0) = "border-right-width" : booktr(16, 1) = Trim(dr("booktranslatorborder-right-width").ToString) : booktr(16, 2) = Trim(dr("booktranslatorborder-right-widthUnit").ToString)
            booktr(17, 0) = "border-bottom-width" : booktr(17, 1) = Trim(dr("booktranslatorborder-bottom-width").ToString) : booktr(17, 2) = Trim(dr("booktranslatorborder-bottom-widthUnit").ToString)
            booktr(18, 0) = "border-left-width" : booktr(18, 1) = Trim(dr("booktranslatorborder-left-width").ToString) : booktr(18, 2) = Trim(dr("booktranslatorborder-left-widthUnit").ToString)
            booktr(19, 0) = "border-top-style" : booktr(19, 1) = Trim(dr("booktranslatorborder-top-style").ToString) : booktr(19, 2) = ""
            booktr(20, 0) = "border-right-style" : booktr(20, 1) = Trim(dr("booktranslatorborder-right-style").ToString) : booktr(20, 2) = ""
            booktr(21, 0) = "border-bottom-style" : booktr(21, 1) = Trim(dr("booktranslatorborder-bottom-style").ToString) : booktr(21, 2) = ""
            booktr(22, 0) = "border-left-style" : booktr(22, 1) = Trim(dr("booktranslatorborder-left-style").ToString) : booktr(22, 2) = ""
            booktr(23, 0) = "border-top-color" : booktr(23, 1) = Trim(dr("booktranslatorborder-top-color").ToString) : booktr(23, 2) = ""
            booktr(24, 0) = "border-right-color" : booktr(24, 1) = Trim(dr("booktranslatorborder-right-color").ToString) : booktr(24, 2) = ""
            booktr(25, 0) = "border-bottom-color" : booktr(25, 1) = Trim(dr("booktranslatorborder-bottom-color").ToString) : booktr(25, 2) = ""
            ' booktranslatorborder-left-color ends the booktr array.
            booktr(26, 0) = "border-left-color" : booktr(26, 1) = Trim(dr("booktranslatorborder-left-color").ToString) : booktr(26, 2) = ""
            booktrRule = booktr
            ' tkBooktr goes into st(20).
            Dim tkBooktr As String = BuildCssRule(booktrRule)

            '.bookpub
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorBookPublisher", Localization.UiLocalizer.UiCulture)
            ' Selector and column prefix are both bookpub, but the label key is
            ' strCssDiySelectorBookPublisher. The selector and the key do not derive from each
            ' other. Placed in st(21).
            Dim bookpub(26, 2) As String
            ' Row 0 writes .bookpub, with the label loaded from strCssDiySelectorBookPublisher.
            bookpub(0, 0) = ".bookpub" : bookpub(0, 1) = ruleTitle : bookpub(0, 2) = ""
            ' bookpubMargin-top and bookpubMargin-topUnit fill row 1. The short prefix bookpub is
            ' used in the columns as well as in the selector.
            bookpub(1, 0) = "margin-top" : bookpub(1, 1) = Trim(dr("bookpubMargin-top").ToString) : bookpub(1, 2) = Trim(dr("bookpubMargin-topUnit").ToString)
            bookpub(2, 0) = "margin-right" : bookpub(2, 1) = Trim(dr("bookpubMargin-right").ToString) : bookpub(2, 2) = Trim(dr("bookpubMargin-rightUnit").ToString)
            bookpub(3, 0) = "margin-bottom" : bookpub(3, 1) = Trim(dr("bookpubMargin-bottom").ToString) : bookpub(3, 2) = Trim(dr("bookpubMargin-bottomUnit").ToString)
            bookpub(4, 0) = "margin-left" : bookpub(4, 1) = Trim(dr("bookpubMargin-left").ToString) : bookpub(4, 2) = Trim(dr("bookpubMargin-leftUnit").ToString)
            bookpub(5, 0) = "line-height" : bookpub(5, 1) = Trim(dr("bookpubline-height").ToString) : bookpub(5, 2) = Trim(dr("bookpubline-heightUnit").ToString)
            bookpub(6, 0) = "font-family" : bookpub(6, 1) = Trim(dr("bookpubfont-family").ToString) : bookpub(6, 2) = ""
            ' bookpubfont-size and its unit fill row 7.
            bookpub(7, 0) = "font-size" : bookpub(7, 1) = Trim(dr("bookpubfont-size").ToString) : bookpub(7, 2) = Trim(dr("bookpubfont-sizeUnit").ToString)
            bookpub(8, 0) = "font-weight" : bookpub(8, 1) = Trim(dr("bookpubfont-weight").ToString) : bookpub(8, 2) = ""
            bookpub(9, 0) = "font-style" : bookpub(9, 1) = Trim(dr("bookpubfont-style").ToString) : bookpub(9, 2) = ""
            bookpub(10, 0) = "text-align" : bookpub(10, 1) = Trim(dr("bookpubtext-align").ToString) : bookpub(10, 2) = ""
            bookpub(11, 0) = "text-indent" : bookpub(11, 1) = Trim(dr("bookpubtext-indent").ToString) : bookpub(11, 2) = Trim(dr("bookpubtext-indentUnit").ToString)
            bookpub(12, 0) = "color" : bookpub(12, 1) = Trim(dr("bookpubcolor").ToString) : bookpub(12, 2) = ""
            bookpub(13, 0) = "background-color" : bookpub(13, 1) = Trim(dr("bookpubbackground-color").ToString) : bookpub(13, 2) = ""
            bookpub(14, 0) = "float" : bookpub(14, 1) = Trim(dr("bookpubfloat").ToString) : bookpub(14, 2) = ""
            bookpub(15, 0) = "border-top-width" : bookpub(15, 1) = Trim(dr("bookpubborder-top-width").ToString) : bookpub(15, 2) = Trim(dr("bookpubborder-top-widthUnit").ToString)
            bookpub(16, 0) = "border-right-width" : bookpub(16, 1) = Trim(dr("bookpubborder-right-width").ToString) : bookpub(16, 2) = Trim(dr("bookpubborder-right-widthUnit").ToString)
            bookpub(17, 0) = "border-bottom-width" : bookpub(17, 1) = Trim(dr("bookpubborder-bottom-width").ToString) : bookpub(17, 2) = Trim(dr("bookpubborder-bottom-widthUnit").ToString)
            bookpub(18, 0) = "border-left-width" : bookpub(18, 1) = Trim(dr("bookpubborder-left-width").ToString) : bookpub(18, 2) = Trim(dr("bookpubborder-left-widthUnit").ToString)
            bookpub(19, 0) = "border-top-style" : bookpub(19, 1) = Trim(dr("bookpubborder-top-style").ToString) : bookpub(19, 2) = ""
            bookpub(20, 0) = "border-right-style" : bookpub(20, 1) = Trim(dr("bookpubborder-right-style").ToString) : bookpub(20, 2) = ""
            bookpub(21, 0) = "border-bottom-style" : bookpub(21, 1) = Trim(dr("bookpubborder-bottom-style").ToString) : bookpub(21, 2) = ""
            bookpub(22, 0) = "border-left-style" : bookpub(22, 1) = Trim(dr("bookpubborder-left-style").ToString) : bookpub(22, 2) = ""
            bookpub(23, 0) = "border-top-color" : bookpub(23, 1) = Trim(dr("bookpubborder-top-color").ToString) : bookpub(23, 2) = ""
            bookpub(24, 0) = "border-right-color" : bookpub(24, 1) = Trim(dr("bookpubborder-right-color").ToString) : bookpub(24, 2) = ""
            bookpub(25, 0) = "border-bottom-color" : bookpub(25, 1) = Trim(dr("bookpubborder-bottom-color").ToString) : bookpub(25, 2) = ""
            ' bookpubborder-left-color ends the bookpub array.
            bookpub(26, 0) = "border-left-color" : bookpub(26, 1) = Trim(dr("bookpubborder-left-color").ToString) : bookpub(26, 2) = ""
            bookpubRule = bookpub
            ' tkBookpub goes into st(21).
            Dim tkBookpub As String = BuildCssRule(bookpubRule)

            '.titlepagemaker
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorBookMaker", Localization.UiLocalizer.UiCulture)
            ' The selector and column prefix are titlepagemaker, the label key is
            ' strCssDiySelectorBookMaker, and the result variable is tkBookmkr. Placed in st(22),
            ' just before .titlepage.
            Dim titlepagemaker(26, 2) As String
            ' Row 0 writes .titlepagemaker, with the label loaded from strCssDiySelectorBookMaker.
            titlepagemaker(0, 0) = ".titlepagemaker" : titlepagemaker(0, 1) = ruleTitle : titlepagemaker(0, 2) = ""
            ' Every read in this block needs the complete titlepagemaker prefix.
            titlepagemaker(1, 0) = "margin-top" : titlepagemaker(1, 1) = Trim(dr("titlepagemakerMargin-top").ToString) : titlepagemaker(1, 2) = Trim(dr("titlepagemakerMargin-topUnit").ToString)
            ' titlepagemakerMargin-right and its unit fill row 2. If "maker" is dropped from this
            ' name, it still finds the titlepage column.
            titlepagemaker(2, 0) = "margin-right" : titlepagemaker(2, 1) = Trim(dr("titlepagemakerMargin-right").ToString) : titlepagemaker(2, 2) = Trim(dr("titlepagemakerMargin-rightUnit").ToString)
            titlepagemaker(3, 0) = "margin-bottom" : titlepagemaker(3, 1) = Trim(dr("titlepagemakerMargin-bottom").ToString) : titlepagemaker(3, 2) = Trim(dr("titlepagemakerMargin-bottomUnit").ToString)
            titlepagemaker(4, 0) = "margin-left" : titlepagemaker(4, 1) = Trim(dr("titlepagemakerMargin-left").ToString) : titlepagemaker(4, 2) = Trim(dr("titlepagemakerMargin-leftUnit").ToString)
            titlepagemaker(5, 0) = "line-height" : titlepagemaker(5, 1) = Trim(dr("titlepagemakerline-height").ToString) : titlepagemaker(5, 2) = Trim(dr("titlepagemakerline-heightUnit").ToString)
            titlepagemaker(6, 0) = "font-family" : titlepagemaker(6, 1) = Trim(dr("titlepagemakerfont-family").ToString) : titlepagemaker(6, 2) = ""
            ' titlepagemakerfont-size and its unit fill row 7.
            titlepagemaker(7, 0) = "font-size" : titlepagemaker(7, 1) = Trim(dr("titlepagemakerfont-size").ToString) : titlepagemaker(7, 2) = Trim(dr("titlepagemakerfont-sizeUnit").ToString)
            titlepagemaker(8, 0) = "font-weight" : titlepagemaker(8, 1) = Trim(dr("titlepagemakerfont-weight").ToString) : titlepagemaker(8, 2) = ""
            titlepagemaker(9, 0) = "font-style" : titlepagemaker(9, 1) = Trim(dr("titlepagemakerfont-style").ToString) : titlepagemaker(9, 2) = ""
            titlepagemaker(10, 0) = "text-align" : titlepagemaker(10, 1) = Trim(dr("titlepagemakertext-align").ToString) : titlepagemaker(10, 2) = ""
            titlepagemaker(11, 0) = "text-indent" : titlepagemaker(11, 1) = Trim(dr("titlepagemakertext-indent").ToString) : titlepagemaker(11, 2) = Trim(dr("titlepagemakertext-indentUnit").ToString)
            titlepagemaker(12, 0) = "color" : titlepagemaker(12, 1) = Trim(dr("titlepagemakercolor").ToString) : titlepagemaker(12, 2) = ""
            titlepagemaker(13, 0) = "background-color" : titlepagemaker(13, 1) = Trim(dr("titlepagemakerbackground-color").ToString) : titlepagemaker(13, 2) = ""
            titlepagemaker(14, 0) = "float" : titlepagemaker(14, 1) = Trim(dr("titlepagemakerfloat").ToString) : titlepagemaker(14, 2) = ""
            titlepagemaker(15, 0) = "border-top-width" : titlepagemaker(15, 1) = Trim(dr("titlepagemakerborder-top-width").ToString) : titlepagemaker(15, 2) = Trim(dr("titlepagemakerborder-top-widthUnit").ToString)
            titlepagemaker(16, 0) = "border-right-width" : titlepagemaker(16, 1) = Trim(dr("titlepagemakerborder-right-width").ToString) : titlepagemaker(16, 2) = Trim(dr("titlepagemakerborder-right-widthUnit").ToString)
            titlepagemaker(17, 0) = "border-bottom-width" : titlepagemaker(17, 1) = Trim(dr("titlepagemakerborder-bottom-width").ToString) : titlepagemaker(17, 2) = Trim(dr("titlepagemakerborder-bottom-widthUnit").ToString)
            titlepagemaker(18, 0) = "border-left-width" : titlepagemaker(18, 1) = Trim(dr("titlepagemakerborder-left-width").ToString) : titlepagemaker(18, 2) = Trim(dr("titlepagemakerborder-left-widthUnit").ToString)
            titlepagemaker(19, 0) = "border-top-style" : titlepagemaker(19, 1) = Trim(dr("titlepagemakerborder-top-style").ToString) : titlepagemaker(19, 2) = ""
            titlepagemaker(20, 0) = "border-right-style" : titlepagemaker(20, 1) = Trim(dr("titlepagemakerborder-right-style").ToString) : titlepagemaker(20, 2) = ""
            titlepagemaker(21, 0) = "border-bottom-style" : titlepagemaker(21, 1) = Trim(dr("titlepagemakerborder-bottom-style").ToString) : titlepagemaker(21, 2) = ""
            titlepagemaker(22, 0) = "border-left-style" : titlepagemaker(22, 1) = Trim(dr("titlepagemakerborder-left-style").ToString) : titlepagemaker(22, 2) = ""
            titlepagemaker(23, 0) = "border-top-color" : titlepagemaker(23, 1) = Trim(dr("titlepagemakerborder-top-color").ToString) : titlepagemaker(23, 2) = ""
            titlepagemaker(24, 0) = "border-right-color" : titlepagemaker(24, 1) = Trim(dr("titlepagemakerborder-right-color").ToString) : titlepagemaker(24, 2) = ""
            titlepagemaker(25, 0) = "border-bottom-color" : titlepagemaker(25, 1) = Trim(dr("titlepagemakerborder-bottom-color").ToString) : titlepagemaker(25, 2) = ""
            ' titlepagemakerborder-left-color ends the titlepagemaker array.
            titlepagemaker(26, 0) = "border-left-color" : titlepagemaker(26, 1) = Trim(dr("titlepagemakerborder-left-color").ToString) : titlepagemaker(26, 2) = ""
            titlepagemakerRule = titlepagemaker
            ' The result goes into tkBookmkr, whose name follows the label key, and then into
            ' st(22).
            Dim tkBookmkr As String = BuildCssRule(titlepagemakerRule)

            '.titlepage
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorTitlepage", Localization.UiLocalizer.UiCulture)
            ' The prefix titlepage is the beginning of titlepagemaker, used by the block above. A
            ' read that drops the "maker" part, or adds it here, still hits an existing column and
            ' silently takes the other selector's setting. The label key
            ' strCssDiySelectorTitlepage is written here, and the rule lands in st(23).
            Dim titlepage(26, 2) As String
            ' Row 0 writes .titlepage, with the label loaded from strCssDiySelectorTitlepage.
            titlepage(0, 0) = ".titlepage" : titlepage(0, 1) = ruleTitle : titlepage(0, 2) = ""
            ' Every read in this block needs the shorter titlepage prefix only.
            titlepage(1, 0) = "margin-top" : titlepage(1, 1) = Trim(dr("titlepageMargin-top").ToString) : titlepage(1, 2) = Trim(dr("titlepageMargin-topUnit").ToString)
            ' titlepageMargin-right and its unit fill row 2. If "maker" is added here by mistake,
            ' the read silently takes the titlepagemaker setting.
            titlepage(2, 0) = "margin-right" : titlepage(2, 1) = Trim(dr("titlepageMargin-right").ToString) : titlepage(2, 2) = Trim(dr("titlepageMargin-rightUnit").ToString)
            titlepage(3, 0) = "margin-bottom" : titlepage(3, 1) = Trim(dr("titlepageMargin-bottom").ToString) : titlepage(3, 2) = Trim(dr("titlepageMargin-bottomUnit").ToString)
            titlepage(4, 0) = "margin-left" : titlepage(4, 1) = Trim(dr("titlepageMargin-left").ToString) : titlepage(4, 2) = Trim(dr("titlepageMargin-leftUnit").ToString)
            titlepage(5, 0) = "line-height" : titlepage(5, 1) = Trim(dr("titlepageline-height").ToString) : titlepage(5, 2) = Trim(dr("titlepageline-heightUnit").ToString)
            titlepage(6, 0) = "font-family" : titlepage(6, 1) = Trim(dr("titlepagefont-family").ToString) : titlepage(6, 2) = ""
            ' titlepagefont-size and its unit fill row 7.
            titlepage(7, 0) = "font-size" : titlepage(7, 1) = Trim(dr("titlepagefont-size").ToString) : titlepage(7, 2) = Trim(dr("titlepagefont-sizeUnit").ToString)
            titlepage(8, 0) = "font-weight" : titlepage(8, 1) = Trim(dr("titlepagefont-weight").ToString) : titlepage(8, 2) = ""
            titlepage(9, 0) = "font-style" : titlepage(9, 1) = Trim(dr("titlepagefont-style").ToString) : titlepage(9, 2) = ""
            titlepage(10, 0) = "text-align" : titlepage(10, 1) = Trim(dr("titlepagetext-align").ToString) : titlepage(10, 2) = ""
            titlepage(11, 0) = "text-indent" : titlepage(11, 1) = Trim(dr("titlepagetext-indent").ToString) : titlepage(11, 2) = Trim(dr("titlepagetext-indentUnit").ToString)
            titlepage(12, 0) = "color" : titlepage(12, 1) = Trim(dr("titlepagecolor").ToString) : titlepage(12, 2) = ""
            titlepage(13, 0) = "background-color" : titlepage(13, 1) = Trim(dr("titlepagebackground-color").ToString) : titlepage(13, 2) = ""
            titlepage(14, 0) = "float" : titlepage(14, 1) = Trim(dr("titlepagefloat").ToString) : titlepage(14, 2) = ""
            titlepage(15, 0) = "border-top-width" : titlepage(15, 1) = Trim(dr("titlepageborder-top-width").ToString) : titlepage(15, 2) = Trim(dr("titlepageborder-top-widthUnit").ToString)
            titlepage(16, 0) = "border-right-width" : titlepage(16, 1) = Trim(dr("titlepageborder-right-width").ToString) : titlepage(16, 2) = Trim(dr("titlepageborder-right-widthUnit").ToString)
            titlepage(17, 0) = "border-bottom-width" : titlepage(17, 1) = Trim(dr("titlepageborder-bottom-width").ToString) : titlepage(17, 2) = Trim(dr("titlepageborder-bottom-widthUnit").ToString)
            titlepage(18, 0) = "border-left-width" : titlepage(18, 1) = Trim(dr("titlepageborder-left-width").ToString) : titlepage(18, 2) = Trim(dr("titlepageborder-left-widthUnit").ToString)
            titlepage(19, 0) = "border-top-style" : titlepage(19, 1) = Trim(dr("titlepageborder-top-style").ToString) : titlepage(19, 2) = ""
            titlepage(20, 0) = "border-right-style" : titlepage(20, 1) = Trim(dr("titlepageborder-right-style").ToString) : titlepage(20, 2) = ""
            titlepage(21, 0) = "border-bottom-style" : titlepage(21, 1) = Trim(dr("titlepageborder-bottom-style").ToString) : titlepage(21, 2) = ""
            titlepage(22, 0) = "border-left-style" : titlepage(22, 1) = Trim(dr("titlepageborder-left-style").ToString) : titlepage(22, 2) = ""
            titlepage(23, 0) = "border-top-color" : titlepage(23, 1) = Trim(dr("titlepageborder-top-color").ToString) : titlepage(23, 2) = ""
            titlepage(24, 0) = "border-right-color" : titlepage(24, 1) = Trim(dr("titlepageborder-right-color").ToString) : titlepage(24, 2) = ""
            titlepage(25, 0) = "border-bottom-color" : titlepage(25, 1) = Trim(dr("titlepageborder-bottom-color").ToString) : titlepage(25, 2) = ""
            ' titlepageborder-left-color ends the titlepage array.
            titlepage(26, 0) = "border-left-color" : titlepage(26, 1) = Trim(dr("titlepageborder-left-color").ToString) : titlepage(26, 2) = ""
            titlepageRule = titlepage
            ' tkTitlepage goes into st(23), the last of the title-page group.
            Dim tkTitlepage As String = BuildCssRule(titlepageRule)

            '.copyright
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorCopyrightpage", Localization.UiLocalizer.UiCulture)
            Dim copyright(26, 2) As String
            copyright(0, 0) = ".copyright" : copyright(0, 1) = ruleTitle : copyright(0, 2) = ""
            copyright(1, 0) = "margin-top" : copyright(1, 1) = Trim(dr("copyrightMargin-top").ToString) : copyright(1, 2) = Trim(dr("copyrightMargin-topUnit").ToString)
            copyright(2, 0) = "margin-right" : copyright(2, 1) = Trim(dr("copyrightMargin-right").ToString) : copyright(2, 2) = Trim(dr("copyrightMargin-rightUnit").ToString)
            copyright(3, 0) = "margin-bottom" : copyright(3, 1) = Trim(dr("copyrightMargin-bottom").ToString) : copyright(3, 2) = Trim(dr("copyrightMargin-bottomUnit").ToString)
            copyright(4, 0) = "margin-left" : copyright(4, 1) = Trim(dr("copyrightMargin-left").ToString) : copyright(4, 2) = Trim(dr("copyrightMargin-leftUnit").ToString)
            copyright(5, 0) = "line-height" : copyright(5, 1) = Trim(dr("copyrightline-height").ToString) : copyright(5, 2) = Trim(dr("copyrightline-heightUnit").ToString)
            copyright(6, 0) = "font-family" : copyright(6, 1) = Trim(dr("copyrightfont-family").ToString) : copyright(6, 2) = ""
            copyright(7, 0) = "font-size" : copyright(7, 1) = Trim(dr("copyrightfont-size").ToString) : copyright(7, 2) = Trim(dr("copyrightfont-sizeUnit").ToString)
            copyright(8, 0) = "font-weight" : copyright(8, 1) = Trim(dr("copyrightfont-weight").ToString) : copyright(8, 2) = ""
            copyright(9, 0) = "font-style" : copyright(9, 1) = Trim(dr("copyrightfont-style").ToString) : copyright(9, 2) = ""
            copyright(10, 0) = "text-align" : copyright(10, 1) = Trim(dr("copyrighttext-align").ToString) : copyright(10, 2) = ""
            copyright(11, 0) = "text-indent" : copyright(11, 1) = Trim(dr("copyrighttext-indent").ToString) : copyright(11, 2) = Trim(dr("copyrighttext-indentUnit").ToString)
            copyright(12, 0) = "color" : copyright(12, 1) = Trim(dr("copyrightcolor").ToString) : copyright(12, 2) = ""
            copyright(13, 0) = "background-color" : copyright(13, 1) = Trim(dr("copyrightbackground-color").ToString) : copyright(13, 2) = ""
            copyright(14, 0) = "float" : copyright(14, 1) = Trim(dr("copyrightfloat").ToString) : copyright(14, 2) = ""
            copyright(15, 0) = "border-top-width" : copyright(15, 1) = Trim(dr("copyrightborder-top-width").ToString) : copyright(15, 2) = Trim(dr("copyrightborder-top-widthUnit").ToString)
            copyright(16, 0) = "border-right-width" : copyright(16, 1) = Trim(dr("copyrightborder-right-width").ToString) : copyright(16, 2) = Trim(dr("copyrightborder-right-widthUnit").ToString)
            copyright(17, 0) = "border-bottom-width" : copyright(17, 1) = Trim(dr("copyrightborder-bottom-width").ToString) : copyright(17, 2) = Trim(dr("copyrightborder-bottom-widthUnit").ToString)
            copyright(18, 0) = "border-left-width" : copyright(18, 1) = Trim(dr("copyrightborder-left-width").ToString) : copyright(18, 2) = Trim(dr("copyrightborder-left-widthUnit").ToString)
            copyright(19, 0) = "border-top-style" : copyright(19, 1) = Trim(dr("copyrightborder-top-style").ToString) : copyright(19, 2) = ""
            copyright(20, 0) = "border-right-style" : copyright(20, 1) = Trim(dr("copyrightborder-right-style").ToString) : copyright(20, 2) = ""
            copyright(21, 0) = "border-bottom-style" : copyright(21, 1) = Trim(dr("copyrightborder-bottom-style").ToString) : copyright(21, 2) = ""
            copyright(22, 0) = "border-left-style" : copyright(22, 1) = Trim(dr("copyrightborder-left-style").ToString) : copyright(22, 2) = ""
            copyright(23, 0) = "border-top-color" : copyright(23, 1) = Trim(dr("copyrightborder-top-color").ToString) : copyright(23, 2) = ""
            copyright(24, 0) = "border-right-color" : copyright(24, 1) = Trim(dr("copyrightborder-right-color").ToString) : copyright(24, 2) = ""
            copyright(25, 0) = "border-bottom-color" : copyright(25, 1) = Trim(dr("copyrightborder-bottom-color").ToString) : copyright(25, 2) = ""
            copyright(26, 0) = "border-left-color" : copyright(26, 1) = Trim(dr("copyrightborder-left-color").ToString) : copyright(26, 2) = ""
            copyrightRule = copyright
            ' tkCopyright goes into st(24).
            Dim tkCopyright As String = BuildCssRule(copyrightRule)

            '.signature
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorSignature", Localization.UiLocalizer.UiCulture)
            ' The array is named sig, while the selector is .signature and the columns start with
            ' signature. The label key is strCssDiySelectorSignature. The rule lands in st(25).
            Dim sig(26, 2) As String
            ' Row 0 writes the full selector .signature, not the array name.
            sig(0, 0) = ".signature" : sig(0, 1) = ruleTitle : sig(0, 2) = ""
            ' Reads use the full signature prefix, not the sig of the array name.
            sig(1, 0) = "margin-top" : sig(1, 1) = Trim(dr("signatureMargin-top").ToString) : sig(1, 2) = Trim(dr("signatureMargin-topUnit").ToString)
            sig(2, 0) = "margin-right" : sig(2, 1) = Trim(dr("signatureMargin-right").ToString) : sig(2, 2) = Trim(dr("signatureMargin-rightUnit").ToString)
            sig(3, 0) = "margin-bottom" : sig(3, 1) = Trim(dr("signatureMargin-bottom").ToString) : sig(3, 2) = Trim(dr("signatureMargin-bottomUnit").ToString)
            sig(4, 0) = "margin-left" : sig(4, 1) = Trim(dr("signatureMargin-left").ToString) : sig(4, 2) = Trim(dr("signatureMargin-leftUnit").ToString)
            sig(5, 0) = "line-height" : sig(5, 1) = Trim(dr("signatureline-height").ToString) : sig(5, 2) = Trim(dr("signatureline-heightUnit").ToString)
            sig(6, 0) = "font-family" : sig(6, 1) = Trim(dr("signaturefont-family").ToString) : sig(6, 2) = ""
            ' signaturefont-size and its unit fill row 7.
            sig(7, 0) = "font-size" : sig(7, 1) = Trim(dr("signaturefont-size").ToString) : sig(7, 2) = Trim(dr("signaturefont-sizeUnit").ToString)
            sig(8, 0) = "font-weight" : sig(8, 1) = Trim(dr("signaturefont-weight").ToString) : sig(8, 2) = ""
            sig(9, 0) = "font-style" : sig(9, 1) = Trim(dr("signaturefont-style").ToString) : sig(9, 2) = ""
            ' signaturetext-align holds the alignment keyword as text.
            sig(10, 0) = "text-align" : sig(10, 1) = Trim(dr("signaturetext-align").ToString) : sig(10, 2) = ""
            sig(11, 0) = "text-indent" : sig(11, 1) = Trim(dr("signaturetext-indent").ToString) : sig(11, 2) = Trim(dr("signaturetext-indentUnit").ToString)
            sig(12, 0) = "color" : sig(12, 1) = Trim(dr("signaturecolor").ToString) : sig(12, 2) = ""
            sig(13, 0) = "background-color" : sig(13, 1) = Trim(dr("signaturebackground-color").ToString) : sig(13, 2) = ""
            sig(14, 0) = "float" : sig(14, 1) = Trim(dr("signaturefloat").ToString) : sig(14, 2) = ""
            sig(15, 0) = "border-top-width" : sig(15, 1) = Trim(dr("signatureborder-top-width").ToString) : sig(15, 2) = Trim(dr("signatureborder-top-widthUnit").ToString)
            sig(16, 0) = "border-right-width" : sig(16, 1) = Trim(dr("signatureborder-right-width").ToString) : sig(16, 2) = Trim(dr("signatureborder-right-widthUnit").ToString)
            sig(17, 0) = "border-bottom-width" : sig(17, 1) = Trim(dr("signatureborder-bottom-width").ToString) : sig(17, 2) = Trim(dr("signatureborder-bottom-widthUnit").ToString)
            sig(18, 0) = "border-left-width" : sig(18, 1) = Trim(dr("signatureborder-left-width").ToString) : sig(18, 2) = Trim(dr("signatureborder-left-widthUnit").ToString)
            sig(19, 0) = "border-top-style" : sig(19, 1) = Trim(dr("signatureborder-top-style").ToString) : sig(19, 2) = ""
            sig(20, 0) = "border-right-style" : sig(20, 1) = Trim(dr("signatureborder-right-style").ToString) : sig(20, 2) = ""
            sig(21, 0) = "border-bottom-style" : sig(21, 1) = Trim(dr("signatureborder-bottom-style").ToString) : sig(21, 2) = ""
            sig(22, 0) = "border-left-style" : sig(22, 1) = Trim(dr("signatureborder-left-style").ToString) : sig(22, 2) = ""
            sig(23, 0) = "border-top-color" : sig(23, 1) = Trim(dr("signatureborder-top-color").ToString) : sig(23, 2) = ""
            sig(24, 0) = "border-right-color" : sig(24, 1) = Trim(dr("signatureborder-right-color").ToString) : sig(24, 2) = ""
            sig(25, 0) = "border-bottom-color" : sig(25, 1) = Trim(dr("signatureborder-bottom-color").ToString) : sig(25, 2) = ""
            ' signatureborder-left-color ends the sig array.
            sig(26, 0) = "border-left-color" : sig(26, 1) = Trim(dr("signatureborder-left-color").ToString) : sig(26, 2) = ""
            ' Shares the sig array, like the other xRule assignments.
            sigRule = sig
            ' tkSig goes into st(25).
            Dim tkSig As String = BuildCssRule(sigRule)

            '.date
            ruleTitle = Localization.UiLocalizer.Resources.GetString("strCssDiySelectorDate", Localization.UiLocalizer.UiCulture)
            ' The trailing underscore is needed because Date is a reserved word in Visual Basic
            ' and cannot be a plain variable name. The selector is still .date, and the columns
            ' start with date. This is the last rule, st(26).
            Dim date_(26, 2) As String
            ' Row 0 writes .date with the label loaded from strCssDiySelectorDate.
            date_(0, 0) = ".date" : date_(0, 1) = ruleTitle : date_(0, 2) = ""
            ' Columns start with date, without the underscore of the variable name.
            date_(1, 0) = "margin-top" : date_(1, 1) = Trim(dr("dateMargin-top").ToString) : date_(1, 2) = Trim(dr("dateMargin-topUnit").ToString)
            ' dateMargin-right and dateMargin-rightUnit fill row 2.
            date_(2, 0) = "margin-right" : date_(2, 1) = Trim(dr("dateMargin-right").ToString) : date_(2, 2) = Trim(dr("dateMargin-rightUnit").ToString)
            date_(3, 0) = "margin-bottom" : date_(3, 1) = Trim(dr("dateMargin-bottom").ToString) : date_(3, 2) = Trim(dr("dateMargin-bottomUnit").ToString)
            date_(4, 0) = "margin-left" : date_(4, 1) = Trim(dr("dateMargin-left").ToString) : date_(4, 2) = Trim(dr("dateMargin-leftUnit").ToString)
            date_(5, 0) = "line-height" : date_(5, 1) = Trim(dr("dateline-height").ToString) : date_(5, 2) = Trim(dr("dateline-heightUnit").ToString)
            date_(6, 0) = "font-family" : date_(6, 1) = Trim(dr("datefont-family").ToString) : date_(6, 2) = ""
            ' datefont-size and its unit fill row 7.
            date_(7, 0) = "font-size" : date_(7, 1) = Trim(dr("datefont-size").ToString) : date_(7, 2) = Trim(dr("datefont-sizeUnit").ToString)
            date_(8, 0) = "font-weight" : date_(8, 1) = Trim(dr("datefont-weight").ToString) : date_(8, 2) = ""
            date_(9, 0) = "font-style" : date_(9, 1) = Trim(dr("datefont-style").ToString) : date_(9, 2) = ""
            ' datetext-align holds the alignment keyword as text.
            date_(10, 0) = "text-align" : date_(10, 1) = Trim(dr("datetext-align").ToString) : date_(10, 2) = ""
            date_(11, 0) = "text-indent" : date_(11, 1) = Trim(dr("datetext-indent").ToString) : date_(11, 2) = Trim(dr("datetext-indentUnit").ToString)
            date_(12, 0) = "color" : date_(12, 1) = Trim(dr("datecolor").ToString) : date_(12, 2) = ""
            date_(13, 0) = "background-color" : date_(13, 1) = Trim(dr("datebackground-color").ToString) : date_(13, 2) = ""
            date_(14, 0) = "float" : date_(14, 1) = Trim(dr("datefloat").ToString) : date_(14, 2) = ""
            date_(15, 0) = "border-top-width" : date_(15, 1) = Trim(dr("dateborder-top-width").ToString) : date_(15, 2) = Trim(dr("dateborder-top-widthUnit").ToString)
            date_(16, 0) = "border-right-width" : date_(16, 1) = Trim(dr("dateborder-right-width").ToString) : date_(16, 2) = Trim(dr("dateborder-right-widthUnit").ToString)
            date_(17, 0) = "border-bottom-width" : date_(17, 1) = Trim(dr("dateborder-bottom-width").ToString) : date_(17, 2) = Trim(dr("dateborder-bottom-widthUnit").ToString)
            date_(18, 0) = "border-left-width" : date_(18, 1) = Trim(dr("dateborder-left-width").ToString) : date_(18, 2) = Trim(dr("dateborder-left-widthUnit").ToString)
            date_(19, 0) = "border-top-style" : date_(19, 1) = Trim(dr("dateborder-top-style").ToString) : date_(19, 2) = ""
            date_(20, 0) = "border-right-style" : date_(20, 1) = Trim(dr("dateborder-right-style").ToString) : date_(20, 2) = ""
            date_(21, 0) = "border-bottom-style" : date_(21, 1) = Trim(dr("dateborder-bottom-style").ToString) : date_(21, 2) = ""
            date_(22, 0) = "border-left-style" : date_(22, 1) = Trim(dr("dateborder-left-style").ToString) : date_(22, 2) = ""
            date_(23, 0) = "border-top-color" : date_(23, 1) = Trim(dr("dateborder-top-color").ToString) : date_(23, 2) = ""
            date_(24, 0) = "border-right-color" : date_(24, 1) = Trim(dr("dateborder-right-color").ToString) : date_(24, 2) = ""
            date_(25, 0) = "border-bottom-color" : date_(25, 1) = Trim(dr("dateborder-bottom-color").ToString) : date_(25, 2) = ""
            ' dateborder-left-color is the last of the 999 cell reads. After it, every column the
            ' method needs has been found in the table.
            date_(26, 0) = "border-left-color" : date_(26, 1) = Trim(dr("dateborder-left-color").ToString) : date_(26, 2) = ""
            ' dateRule shares the date_ array.
            dateRule = date_
            ' The last rule is built here. Only after this line is every slot of st fillable.
            Dim tkDate As String = BuildCssRule(dateRule)


            ' Upper bound 26 gives 27 slots, one per selector block above. Adding or removing a
            ' selector means changing this bound and the assignments below together. A slot that
            ' is never assigned stays Nothing.
            Dim st(26) As String
            ' Body is the first rule written, so any later rule that matches the same elements
            ' with equal specificity and the same property takes precedence over it.
            st(0) = tkBody
            ' .preface sits second. As a class selector, it outranks body and p by specificity, so
            ' its place in the order decides ties only against other single-class rules that match
            ' the same element.
            st(1) = tkPreface
            ' The p rule comes after body. A declaration in the p rule applies to a p element
            ' directly. An inherited body property reaches that element only where no rule
            ' matching the element declares it.
            st(2) = tkP
            ' .image in st(3) comes before .imagenote. The order matters only for an element that
            ' carries both classes.
            st(3) = tkImage
            ' .imagenote in st(4) wins ties with .image on an element that carries both classes.
            st(4) = tkImagenote
            ' h1 opens the six heading slots, st(5) to st(10), in level order.
            st(5) = tkH1
            ' h2 in st(6).
            st(6) = tkH2
            ' h3 in st(7).
            st(7) = tkH3
            ' h4 in st(8).
            st(8) = tkH4
            ' h5 in st(9).
            st(9) = tkH5
            ' h6 in st(10). Any class rule that matches a heading outranks these element rules by
            ' specificity, whatever its slot.
            st(10) = tkH6
            ' .contents is placed before the six level rules .c1 to .c6. All of these are
            ' single-class selectors with equal specificity, so for an element carrying both
            ' .contents and a level class, the level rule wins wherever both declare the same
            ' property.
            st(11) = tkContents
            ' .c1 in st(12). If an element carries two of the c classes, for example c2 and c5,
            ' the one in the later slot, .c5, wins for any property both declare.
            st(12) = tkC1
            ' .c2 in st(13).
            st(13) = tkC2
            ' .c3 in st(14).
            st(14) = tkC3
            ' .c4 in st(15).
            st(15) = tkC4
            ' .c5 in st(16).
            st(16) = tkC5
            ' .c6 in st(17), the last of the six c rules, so it wins ties among them.
            st(17) = tkC6
            ' st(18) to st(23) hold the title-page group, in the order book name, author,
            ' translator, publisher, maker and title page itself. This is the same order in which
            ' their blocks are built above.
            st(18) = tkBooktitle
            ' tkBookau holds the .bookauthor rule. Its variable name follows the array bookau, not
            ' the selector.
            st(19) = tkBookau
            ' tkBooktr holds the .booktranslator rule.
            st(20) = tkBooktr
            ' tkBookpub holds the .bookpub rule.
            st(21) = tkBookpub
            ' tkBookmkr carries .titlepagemaker, one slot before .titlepage. On an element
            ' carrying both classes, .titlepage's value wins for a shared property because st(23)
            ' comes later.
            st(22) = tkBookmkr
            ' .titlepage closes the title-page group.
            st(23) = tkTitlepage
            st(24) = tkCopyright
            ' tkSig carries .signature into st(25).
            st(25) = tkSig
            ' .date is the final rule. Among single-class rules that match one element, it wins
            ' every tie on a property it declares.
            st(26) = tkDate
            ' Join puts no separator between the parts, so the stylesheet is exactly the 27 rule
            ' strings placed end to end; any line breaks between rules must already be inside the
            ' strings BuildCssRule returns. The order of st is the order of the rules in the
            ' output. Under the CSS cascade, when two rules of equal specificity declare the same
            ' property for one element, the later one wins. Reordering the slots can therefore
            ' change the rendered book even though every rule's text stays the same.
            Return Join(st, "")
        Catch ex As Exception
            ' The message text is the only trace of the failure. The exception is neither logged
            ' nor rethrown, and MsgBox is modal, so if this runs in a loop over several profiles
            ' the loop waits until the user closes each box.
            MsgBox(ex.Message)
        End Try
        ' This line is reached only after the Catch block has run, because a successful pass
        ' returns the joined string from inside the Try. The caller then gets Nothing rather than
        ' an empty or partial stylesheet, so it has to test for Nothing before using the result.
        Return Nothing
    End Function


End Module
End Namespace

/*
 * Converts one configured grid area on the active Excel worksheet into a GridArea XML element. The
 * method first checks the area's settings and builds the root element with data-source and
 * body-row attributes. It then marks each cell position using SearchCell and walks the head, field
 * and foot row ranges in turn. For every real cell it registers font, border, alignment, image and
 * background entries in the ribbon's shared style collections, which persist across calls, and
 * emits a Cell that points at the combined style ID. Any failure closes the wait dialog, shows a
 * message and returns null.
 */
namespace ExcelAddIn1 {
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Linq;
    using System.Xml.Linq;
    using DevExpress.XtraEditors;
    
    
    public partial class MyRibbon : Microsoft.Office.Tools.Ribbon.OfficeRibbon {
        
        /// <summary>
        /// Builds the GridArea element for the area whose top-left cell is at row hang and column
        /// lie. Both are used directly as Excel Cells indices and as offsets into the marker
        /// matrix. ga supplies data source, fill mode, the head/field/foot row ranges and freeze
        /// settings. ca supplies the area size (AreaRows, AreaColunms) and the SJY_ID value. The
        /// result is an element with ComplexHead, Fields, Foot and FreezeFields children in that
        /// order, or null after a message has been shown.
        /// </summary>
        public XElement MiaoShuGridArea(int hang, int lie, GridArea ga, 单元格属性类.CellsAttribute ca) {
            try {
                // The sheet name appears in every error message. It is also the first part of the
                // "sheet,row,column" key used to look cells up in vCellsAttributeCollection
                // further down.
                string whichsheet = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name;
                XElement gridxml = null;
                // skip becomes the BodyRowCount attribute. It keeps 0 only when ga is null. In
                // that case the ga.Fillway reads below throw, and the catch block reports the
                // failure.
                int skip = 0;

                // The checks run in a fixed order: data source, head, field area, then
                // foot-or-no-formula. The first failing check ends the call. Each failure path
                // closes and disposes the wait dialog before showing its message, so the dialog is
                // gone whenever null is returned.
                if (ga != null) {
                    // A null or empty DatasourceID is rejected. The message names the sheet and
                    // the area's row and column so the user can find the area.
                    if ((ga.DatasourceID == null) || (ga.DatasourceID == "")) {
                        this.vWaitDialogForm.Close();
                        this.vWaitDialogForm.Dispose();
                        XtraMessageBox.Show((("表单" + whichsheet + "中位置为（行：" + hang) + "列：" + lie) + ")处的表单显示区域数据源为空\r\n，请设置其数据源");
                        return null;
                    }

                    int complexheadcount = 0;
                    int detailfootcount = 0;
                    // A head is mandatory. Its Hangcount is the number of head rows, which is
                    // later subtracted from the area height to get the body row count.
                    if (ga.ComplexHead != null) {
                        complexheadcount = ga.ComplexHead.Hangcount;
                    } else {
                        this.vWaitDialogForm.Close();
                        this.vWaitDialogForm.Dispose();
                        XtraMessageBox.Show((("表单" + whichsheet + "中位置为（行：" + hang) + "列：" + lie) + ")处的表单显示区域没有设置表头\r\n，请设置其表头部分");
                        return null;
                    }

                    // A field display area is mandatory, because the Fields section further down
                    // is built from ga.Fields. Only the null test here affects the outcome.
                    if (ga.Fields != null) {
                        complexheadcount = ga.ComplexHead.Hangcount;
                    } else {
                        this.vWaitDialogForm.Close();
                        this.vWaitDialogForm.Dispose();
                        XtraMessageBox.Show((("表单" + whichsheet + "中位置为（行：" + hang) + "列：" + lie) + ")处的表单显示区域没有设置字段显示区\r\n，请设置其字段显示部分");
                        return null;
                    }

                    // With no foot configured, each entry in ga.Position is checked for a formula,
                    // and a single formula cell makes a foot compulsory. Each entry is split on
                    // commas, with part 1 read as the row and part 2 as the column: for example
                    // "x,8,3" tests row 8, column 3. A non-numeric part makes int.Parse throw, and
                    // the catch block handles it.
                    if (ga.Foot == null) {
                        string[] bodylocation;
                        foreach (string location in ga.Position) {
                            bodylocation = location.Split(new[] { ',' });
                            if ((bool)((Microsoft.Office.Interop.Excel.Range)((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[int.Parse(bodylocation[1]), int.Parse(bodylocation[2])]).HasFormula) {
                                this.vWaitDialogForm.Close();
                                this.vWaitDialogForm.Dispose();
                                XtraMessageBox.Show((("表单" + whichsheet + "中位置为（行：" + hang) + "列：" + lie) + ")处的表单显示区域中包含公式单元格，因此必须要设置表尾\r\n，请设置其表尾部分");
                                return null;
                            }
                        }
                    } else {
                        // A configured foot contributes its row count. Without a foot,
                        // detailfootcount stays 0.
                        detailfootcount = ga.Foot.Hangcount;
                    }

                    // The body row count is what remains of the area after the head and foot rows.
                    // For example, AreaRows 10 with 2 head rows and 1 foot row gives BodyRowCount
                    // 7. With no foot and 3 head rows it gives 7 as well.
                    skip = ca.AreaRows - complexheadcount - detailfootcount;
                }

                // The four branches differ only in which optional attributes they write. FillWay
                // is written only when Fillway is not "V", and AutoFill only when Autofill is
                // true. SJY_ID comes from ca.Sjyid, not from ga.DatasourceID. BodyRowHeight is
                // always the constant 14. With Autofill false and Fillway "V", the element carries
                // just SJY_ID, BodyRowHeight and BodyRowCount.
                if ((ga.Fillway == "V") && (ga.Autofill == false)) {
                    gridxml = new XElement((XName)"GridArea", (object)new XAttribute((XName)"SJY_ID", (object)ca.Sjyid), (object)new XAttribute((XName)"BodyRowHeight", (object)14), (object)new XAttribute((XName)"BodyRowCount", (object)skip));
                } else if ((ga.Fillway != "V") && (ga.Autofill == false)) {
                    gridxml = new XElement((XName)"GridArea", (object)new XAttribute((XName)"SJY_ID", (object)ca.Sjyid), (object)new XAttribute((XName)"FillWay", (object)ga.Fillway), (object)new XAttribute((XName)"BodyRowHeight", (object)14), (object)new XAttribute((XName)"BodyRowCount", (object)skip));
                }

                // When Autofill is true, AutoFill is written through BoolToInt, in the same
                // position before BodyRowHeight. FillWay is again left out when Fillway is "V".
                if ((ga.Fillway != "V") && (ga.Autofill == true)) {
                    gridxml = new XElement((XName)"GridArea", (object)new XAttribute((XName)"SJY_ID", (object)ca.Sjyid), (object)new XAttribute((XName)"FillWay", (object)ga.Fillway), (object)new XAttribute((XName)"AutoFill", (object)this.BoolToInt(ga.Autofill)), (object)new XAttribute((XName)"BodyRowHeight", (object)14), (object)new XAttribute((XName)"BodyRowCount", (object)skip));
                } else if ((ga.Fillway == "V") && (ga.Autofill == true)) {
                    gridxml = new XElement((XName)"GridArea", (object)new XAttribute((XName)"SJY_ID", (object)ca.Sjyid), (object)new XAttribute((XName)"AutoFill", (object)this.BoolToInt(ga.Autofill)), (object)new XAttribute((XName)"BodyRowHeight", (object)14), (object)new XAttribute((XName)"BodyRowCount", (object)skip));
                }

                // bodytemp is a marker matrix with one row per area row and one entry per area
                // column, all preset to the string "D". Positions reported by SetBiaoTouXml are
                // overwritten below. Any position still holding "D" later becomes an empty Cell
                // element.
                ArrayList[] bodytemp = new ArrayList[ca.AreaRows];
                // The array allocated here is replaced at once by the result of SetBiaoTouXml.
                // Only that returned array is read.
                ArrayList[] bt = new ArrayList[ca.AreaRows];
                SearchCell sc = new SearchCell();
                // SetBiaoTouXml receives the area size, its top-left corner and the flag true.
                // Each returned row is a list of boxed int column numbers in sheet coordinates,
                // which the loop below relies on when it casts to int.
                bt = sc.SetBiaoTouXml(ca.AreaRows, ca.AreaColunms, hang, lie, true);
                // The fill must run before the overlay, so that every matrix slot exists. Without
                // it, the index writes at the overlay would fail on empty lists.
                for (int r = 0; r < ca.AreaRows; r++) {
                    bodytemp[r] = new ArrayList();
                    for (int c = 0; c < ca.AreaColunms; c++) {
                        bodytemp[r].Add((object)"D");
                    }
                }
                // The overlay turns absolute column numbers into matrix columns by subtracting
                // lie. For example, with lie 3 a reported column 5 lands at index 2. This requires
                // that bt has no more rows than AreaRows and that every value lies between lie and
                // lie+AreaColunms-1. Otherwise the index write throws and the catch block reports
                // it.
                for (int r = 0; r < bt.Count(); r++) {
                    for (int c = 0; c < bt[r].Count; c++) {
                        int intV = (int)bt[r][c];
                        bodytemp[r][intV - lie] = intV;
                    }
                }

                // The head section emits one Row per sheet row from Starthang through
                // Starthang+Hangcount-1.
                if ((ga != null) && (ga.ComplexHead != null)) {
                    int starthang = ga.ComplexHead.Starthang;
                    int hangcount = ga.ComplexHead.Hangcount;
                    // ComplexHead collects the head rows and is appended to the root after the
                    // loop. That places it ahead of Fields and Foot in the output.
                    XElement rowdoc = new XElement((XName)"ComplexHead");
                    for (int i = starthang; i < starthang + hangcount; i++) {
                        // A row's Height is taken from column 1 of that sheet row.
                        // Application.Cells addresses the active worksheet, which is the same
                        // sheet named in whichsheet.
                        XElement rowe = new XElement((XName)"Row", (object)new XAttribute((XName)"Height", (object)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, 1]).RowHeight));
                        // The column loop spans lie through lie+AreaColunms-1, because every
                        // matrix row was filled with AreaColunms entries. Indexing with i - hang
                        // requires each head row to fall inside the area, between hang and
                        // hang+AreaRows-1.
                        for (int j = lie; j < bodytemp[i - hang].Count + lie; j++) {
                            XElement celle = null;
                            // The head reads marker row i - starthang, so the first head row uses
                            // matrix row 0. A "D" slot yields an empty Cell, which keeps later
                            // cells at their column positions within the Row.
                            if (bodytemp[i - starthang][j - lie].ToString() != "D") {
                                // Everything from here to the Styles entry describes the cell's
                                // look as separate registry entries. Each entry gets a string ID,
                                // and the IDs are concatenated into the cell's StyleId.
                                Microsoft.Office.Interop.Excel.Font font = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Font;
                                FontClass fo = new FontClass();
                                // A null or DBNull font name falls back to the literal family
                                // shown, so the font ID never contains an empty family part.
                                if ((font.Name == null) || (font.Name == DBNull.Value)) {
                                    fo.Family = "宋体";
                                } else {
                                    fo.Family = (string)font.Name;
                                }
                                // A missing colour becomes "0" and a missing size becomes "10".
                                // Otherwise the values are stored in their ToString form, so the
                                // ID carries whatever text Excel returns.
                                if ((font.Color == null) || (font.Color == DBNull.Value)) {
                                    fo.Color = "0";
                                } else {
                                    fo.Color = font.Color.ToString();
                                }
                                if ((font.Size == null) || (font.Size == DBNull.Value)) {
                                    fo.Size = "10";
                                } else {
                                    fo.Size = font.Size.ToString();
                                }
                                // The flags are compared as strings. Bold and italic count only
                                // when they print as "True". Underline counts only when it prints
                                // as "2", so every other underline value adds nothing to the
                                // style.
                                string IfBold = font.Bold.ToString();
                                string IfUnderline = font.Underline.ToString();
                                string IfItalic = font.Italic.ToString();
                                string iStyle = "";
                                // The flags are gathered in the fixed order B, I, U, so the same
                                // combination always produces the same text.
                                ArrayList stlist = new ArrayList();
                                if ((IfBold != "") && (IfBold == "True")) {
                                    stlist.Add((object)"B");
                                }
                                if ((IfItalic != "") && (IfItalic == "True")) {
                                    stlist.Add((object)"I");
                                }
                                if ((IfUnderline != "") && (IfUnderline == "2")) {
                                    stlist.Add((object)"U");
                                }
                                // Each flag is appended followed by "|". Bold plus underline
                                // builds "B|U|" before the trim below.
                                foreach (string item in stlist) {
                                    if (item != "") {
                                        iStyle = iStyle + item + "|";
                                    }
                                }
                                // The trailing "|" is cut off: "B|U|" becomes "B|U". With no flag
                                // set, Style is not assigned here, and the ID below uses its
                                // three-part form when Style is null.
                                if (iStyle != "") {
                                    fo.Style = iStyle.Substring(0, iStyle.Length - 1);
                                }
                                // Example: the default family, colour "0", size "10" and bold give
                                // an ID of family-0-10-B. Without any flags the ID stops after the
                                // size.
                                if (fo.Style != null) {
                                    fo.ID = fo.Family + "-" + fo.Color + "-" + fo.Size + "-" + fo.Style;
                                } else {
                                    fo.ID = fo.Family + "-" + fo.Color + "-" + fo.Size;
                                }
                                // fontcollection is a ribbon-level registry shared by every call.
                                // A font is added only when Contains reports it absent, so
                                // repeated looks are registered once while every cell still uses
                                // fo.ID.
                                if (!this.fontcollection.Contains(this.fontcollection, fo)) {
                                    this.fontcollection.Add(fo);
                                }
                                // Each of the four edges is read separately from the cell's
                                // Borders and stored as colour, line style and weight strings.
                                Microsoft.Office.Interop.Excel.Borders borders = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Borders;
                                BorderClass leftborder = new BorderClass();
                                leftborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].Color.ToString();
                                // Line style is reduced to three codes: continuous becomes "1",
                                // explicitly none becomes "-1", and every other Excel line style
                                // becomes "0".
                                Microsoft.Office.Interop.Excel.XlLineStyle linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    leftborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    leftborder.LineStyle = "-1";
                                } else {
                                    leftborder.LineStyle = "0";
                                }
                                // The weight enum is passed to LineWeightToInt by its name string,
                                // such as "xlThin", not by its numeric value.
                                leftborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].Weight).ToString());
                                // The top edge is read with exactly the same steps as the left
                                // edge.
                                BorderClass topborder = new BorderClass();
                                topborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].Color.ToString();
                                linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    topborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    topborder.LineStyle = "-1";
                                } else {
                                    topborder.LineStyle = "0";
                                }
                                topborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].Weight).ToString());
                                // The right edge is read with exactly the same steps as the left
                                // edge.
                                BorderClass rightborder = new BorderClass();
                                rightborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].Color.ToString();
                                linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    rightborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    rightborder.LineStyle = "-1";
                                } else {
                                    rightborder.LineStyle = "0";
                                }
                                rightborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].Weight).ToString());
                                // The bottom edge is read with exactly the same steps as the left
                                // edge.
                                BorderClass bottomborder = new BorderClass();
                                bottomborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].Color.ToString();
                                linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    bottomborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    bottomborder.LineStyle = "-1";
                                } else {
                                    bottomborder.LineStyle = "0";
                                }
                                bottomborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].Weight).ToString());
                                BordersClass bordersclass = new BordersClass();
                                // The border ID joins twelve parts in the order left, top, right,
                                // bottom, each as colour-style-weight. Two cells share a border
                                // entry only when all twelve parts match.
                                bordersclass.ID = leftborder.Color + "-" + leftborder.LineStyle + "-" + leftborder.Weight + "-" + topborder.Color + "-" + topborder.LineStyle + "-" + topborder.Weight + "-" + rightborder.Color + "-" + rightborder.LineStyle + "-" + rightborder.Weight + "-" + bottomborder.Color + "-" + bottomborder.LineStyle + "-" + bottomborder.Weight;
                                // The four-edge list is built only when the combination is new.
                                // When the ID is already registered, the local object keeps no
                                // edge list, and only its ID is used afterwards.
                                if (!this.bordersCollection.Contains(this.bordersCollection, bordersclass)) {
                                    List<BorderClass> bl = new List<BorderClass>();
                                    bl.Add(leftborder);
                                    bl.Add(topborder);
                                    bl.Add(rightborder);
                                    bl.Add(bottomborder);
                                    this.bordersCollection.Add(bordersclass);
                                    bordersclass.FourSideBorder = bl;
                                }
                                // Only centre, left and right horizontal alignments map to a
                                // letter. Any other alignment leaves Align unassigned, and its
                                // value then goes into the ID unchanged.
                                TextStyleClass textstyleclass = new TextStyleClass();
                                Microsoft.Office.Interop.Excel.XlHAlign HorizonAlign = (Microsoft.Office.Interop.Excel.XlHAlign)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).HorizontalAlignment;
                                if (HorizonAlign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter) {
                                    textstyleclass.Align = "C";
                                }
                                if (HorizonAlign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft) {
                                    textstyleclass.Align = "L";
                                }
                                if (HorizonAlign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight) {
                                    textstyleclass.Align = "R";
                                }
                                // Vertical alignment maps centre, top and bottom to C, T and B.
                                // Other values leave Valign unassigned, in the same way.
                                Microsoft.Office.Interop.Excel.XlVAlign VertAlign = (Microsoft.Office.Interop.Excel.XlVAlign)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).VerticalAlignment;
                                if (VertAlign == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter) {
                                    textstyleclass.Valign = "C";
                                }
                                if (VertAlign == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop) {
                                    textstyleclass.Valign = "T";
                                }
                                if (VertAlign == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignBottom) {
                                    textstyleclass.Valign = "B";
                                }
                                // WrapText is stored in its printed form, so a centred,
                                // middle-aligned, unwrapped cell gets the text-style ID
                                // "C-C-False".
                                textstyleclass.WordWrap = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).WrapText.ToString();
                                textstyleclass.ID = textstyleclass.Align + "-" + textstyleclass.Valign + "-" + textstyleclass.WordWrap;
                                if (!this.textStyleCollection.Contains(this.textStyleCollection, textstyleclass)) {
                                    this.textStyleCollection.Add(textstyleclass);
                                }
                                // The image style part stays empty unless the cell has a non-null
                                // Range.ID. In that case the ID is looked up in
                                // GongNengHanshu.ImgClsCollection. A lookup that finds nothing
                                // throws when ImageStyleID is read, and the catch block reports
                                // it.
                                string iID = "";
                                if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID != null) {
                                    string cellid = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID;
                                    iID = GongNengHanshu.ImgClsCollection.Find(GongNengHanshu.ImgClsCollection, cellid).ImageStyleID;
                                }
                                // The background entry's ID is the interior colour's printed value
                                // itself.
                                BgColorClass bgclass = new BgColorClass();
                                bgclass.BackgroundColor = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Interior.Color.ToString();
                                bgclass.ID = bgclass.BackgroundColor;
                                if (!this.bgColorCollection.Contains(this.bgColorCollection, bgclass)) {
                                    this.bgColorCollection.Add(bgclass);
                                }
                                Styles useclass = new Styles();
                                useclass.ID = ("F" + fo.ID + "B" + bordersclass.ID + "T" + textstyleclass.ID + "I" + iID) + "C" + bgclass.ID;
                                // The component IDs are filled in only when the combined style is
                                // new, so each registered style records which font, border, text,
                                // image and background entries it refers to.
                                if (!this.stylesCollection.Contains(this.stylesCollection, useclass)) {
                                    useclass.FontID = fo.ID;
                                    useclass.BorderID = bordersclass.ID;
                                    useclass.ImageStyleID = iID;
                                    useclass.TextAlignID = textstyleclass.ID;
                                    useclass.BackgroundID = bgclass.ID;
                                    this.stylesCollection.Add(useclass);
                                }
                                // mType and CelValue come from the cell's entry in
                                // vCellsAttributeCollection, keyed as sheet name, row and column
                                // joined by commas. A cell with no entry keeps type "" and value
                                // "".
                                string CelValue = "";
                                string mType = "";
                                XAttribute XAttrx = null;
                                if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j) != null) {
                                    mType = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j).Type;
                                    // A null Type is normalised to "". The switch then takes its
                                    // default branch, and the Data element gets Type="" and
                                    // value="".
                                    if (mType == null) {
                                        mType = "";
                                    }
                                }
                                // In the head, a formula cell keeps its formula text. The
                                // attribute is attached to the Cell after the element is built.
                                if ((bool)((Microsoft.Office.Interop.Excel.Range)((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[i, j]).HasFormula) {
                                    string formula = ((Microsoft.Office.Interop.Excel.Range)((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[i, j]).Formula.ToString();
                                    XAttrx = new XAttribute((XName)"Formula", (object)formula);
                                }

                                // Spans come from the cell's merge area. An unmerged cell reports
                                // 1 by 1, and neither span attribute is then written.
                                int colspan = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Columns.Count;
                                int rowspan = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Rows.Count;
                                // Width is the cell's Range.Width in its printed form. For a
                                // merged cell, this is the width of that one cell, not of the
                                // whole merge area.
                                string width = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString();
                                // Types "4" and "0" take the cell's own Value2. Only "0" converts
                                // multi-line text with GongNengHanshu.WrapText. Types "1" and "2"
                                // take the DataSourceField from the attribute entry, which must
                                // exist for mType to be non-empty. Any other type gives "".
                                switch (mType) {
                                    case "4":
                                        if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null) {
                                            CelValue = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2.ToString();
                                        }
                                        break;
                                    case "0":
                                        if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null) {
                                            CelValue = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2.ToString();
                                            if (CelValue.Contains("\n")) {
                                                CelValue = GongNengHanshu.WrapText(CelValue);
                                            }
                                        }
                                        break;
                                    case "1":
                                        CelValue = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j).DataSourceField;
                                        break;
                                    case "2":
                                        CelValue = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j).DataSourceField;
                                        break;
                                    default:
                                        CelValue = "";
                                        break;
                                }
                                // The four span conditions are mutually exclusive and together
                                // cover every combination, so exactly one constructor runs and
                                // celle is never null afterwards. A cell merged across 2 columns
                                // in a single row gets ColSpan="2" and no RowSpan.
                                if (colspan == 1 && rowspan != 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"RowSpan", (object)rowspan), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                // The attribute order is StyleId, then ColSpan and RowSpan when
                                // they differ from 1, then Width, followed by the Data child
                                // holding Type and value.
                                if (rowspan == 1 && colspan != 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"ColSpan", (object)colspan), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                if (rowspan == 1 && colspan == 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                if (colspan != 1 && rowspan != 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"ColSpan", (object)colspan), (object)new XAttribute((XName)"RowSpan", (object)rowspan), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                // XElement.Add with an XAttribute adds an attribute to the Cell,
                                // not a child. So Formula appears after Width on the Cell element.
                                if (XAttrx != null) {
                                    celle.Add(XAttrx);
                                }
                                rowe.Add(celle);
                            } else {
                                // A "D" position becomes a bare Cell with no style or data. The
                                // Row therefore still holds one child per area column.
                                celle = new XElement((XName)"Cell");
                                rowe.Add(celle);
                            }
                        }
                        rowdoc.Add(rowe);
                    }
                    // The finished head block is attached to the root element built above.
                    gridxml.Add(rowdoc);
                }

                // The field section repeats the head's per-cell extraction, with three
                // differences. The marker row is derived from the area ID. Cells record a Merge
                // flag instead of a formula. Type "4" is not recognised.
                if ((ga != null) && (ga.Fields != null)) {
                    // ga.ID is split on commas, and its part 1 is the area's own top row. For an
                    // ID whose second part is 5, areahang is 5.
                    string[] position = ga.ID.Split(new[] { ',' });
                    int areahang = int.Parse(position[1]);
                    int starthang = ga.Fields.Starthang;
                    int hangcount = ga.Fields.Hangcount;
                    XElement rowdoc = new XElement((XName)"Fields");
                    // Rows run from Fields.Starthang through Starthang+Hangcount-1. Each row still
                    // needs to lie between hang and hang+AreaRows-1 for the column-count lookup.
                    for (int i = starthang; i < starthang + hangcount; i++) {
                        XElement rowe = new XElement((XName)"Row", (object)new XAttribute((XName)"Height", (object)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, 1]).RowHeight));
                        for (int j = lie; j < bodytemp[i - hang].Count + lie; j++) {
                            XElement celle = null;
                            // The marker row is i - areahang, counted from the area's top row.
                            // Continuing the example, with areahang 5 the sheet row 7 reads matrix
                            // row 2.
                            if (bodytemp[i - areahang][j - lie].ToString() != "D") {
                                // Font, border, text-style, image, background and combined-style
                                // entries are built here exactly as in the head section. They are
                                // registered in the same shared collections.
                                Microsoft.Office.Interop.Excel.Font font = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Font;
                                FontClass fo = new FontClass();
                                if ((font.Name == null) || (font.Name == DBNull.Value)) {
                                    fo.Family = "宋体";
                                } else {
                                    fo.Family = (string)font.Name;
                                }
                                if ((font.Color == null) || (font.Color == DBNull.Value)) {
                                    fo.Color = "0";
                                } else {
                                    fo.Color = font.Color.ToString();
                                }
                                if ((font.Size == null) || (font.Size == DBNull.Value)) {
                                    fo.Size = "10";
                                } else {
                                    fo.Size = font.Size.ToString();
                                }
                                // The same string tests apply: "True" for bold and italic, and "2"
                                // for underline.
                                string IfBold = font.Bold.ToString();
                                string IfUnderline = font.Underline.ToString();
                                string IfItalic = font.Italic.ToString();
                                string iStyle = "";
                                ArrayList stlist = new ArrayList();
                                if ((IfBold != "") && (IfBold == "True")) {
                                    stlist.Add((object)"B");
                                }
                                if ((IfItalic != "") && (IfItalic == "True")) {
                                    stlist.Add((object)"I");
                                }
                                if ((IfUnderline != "") && (IfUnderline == "2")) {
                                    stlist.Add((object)"U");
                                }
                                foreach (string item in stlist) {
                                    if (item != "") {
                                        iStyle = iStyle + item + "|";
                                    }
                                }
                                if (iStyle != "") {
                                    fo.Style = iStyle.Substring(0, iStyle.Length - 1);
                                }
                                if (fo.Style != null) {
                                    fo.ID = fo.Family + "-" + fo.Color + "-" + fo.Size + "-" + fo.Style;
                                } else {
                                    fo.ID = fo.Family + "-" + fo.Color + "-" + fo.Size;
                                }
                                if (!this.fontcollection.Contains(this.fontcollection, fo)) {
                                    this.fontcollection.Add(fo);
                                }
                                // The border edges map to codes "1", "-1" and "0" in the same way
                                // as in the head.
                                Microsoft.Office.Interop.Excel.Borders borders = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Borders;
                                BorderClass leftborder = new BorderClass();
                                leftborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].Color.ToString();
                                Microsoft.Office.Interop.Excel.XlLineStyle linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    leftborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    leftborder.LineStyle = "-1";
                                } else {
                                    leftborder.LineStyle = "0";
                                }
                                leftborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].Weight).ToString());
                                BorderClass topborder = new BorderClass();
                                topborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].Color.ToString();
                                linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    topborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    topborder.LineStyle = "-1";
                                } else {
                                    topborder.LineStyle = "0";
                                }
                                topborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].Weight).ToString());
                                BorderClass rightborder = new BorderClass();
                                rightborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].Color.ToString();
                                linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    rightborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    rightborder.LineStyle = "-1";
                                } else {
                                    rightborder.LineStyle = "0";
                                }
                                rightborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].Weight).ToString());
                                BorderClass bottomborder = new BorderClass();
                                bottomborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].Color.ToString();
                                linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    bottomborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    bottomborder.LineStyle = "-1";
                                } else {
                                    bottomborder.LineStyle = "0";
                                }
                                bottomborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].Weight).ToString());
                                BordersClass bordersclass = new BordersClass();
                                // The twelve-part border ID has the same left, top, right, bottom
                                // order, so head and field cells with identical borders share one
                                // entry.
                                bordersclass.ID = leftborder.Color + "-" + leftborder.LineStyle + "-" + leftborder.Weight + "-" + topborder.Color + "-" + topborder.LineStyle + "-" + topborder.Weight + "-" + rightborder.Color + "-" + rightborder.LineStyle + "-" + rightborder.Weight + "-" + bottomborder.Color + "-" + bottomborder.LineStyle + "-" + bottomborder.Weight;
                                if (!this.bordersCollection.Contains(this.bordersCollection, bordersclass)) {
                                    List<BorderClass> bl = new List<BorderClass>();
                                    bl.Add(leftborder);
                                    bl.Add(topborder);
                                    bl.Add(rightborder);
                                    bl.Add(bottomborder);
                                    this.bordersCollection.Add(bordersclass);
                                    bordersclass.FourSideBorder = bl;
                                }
                                // The alignment letters and the wrap flag form the same text-style
                                // ID format as in the head.
                                TextStyleClass textstyleclass = new TextStyleClass();
                                Microsoft.Office.Interop.Excel.XlHAlign HorizonAlign = (Microsoft.Office.Interop.Excel.XlHAlign)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).HorizontalAlignment;
                                if (HorizonAlign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter) {
                                    textstyleclass.Align = "C";
                                }
                                if (HorizonAlign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft) {
                                    textstyleclass.Align = "L";
                                }
                                if (HorizonAlign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight) {
                                    textstyleclass.Align = "R";
                                }
                                Microsoft.Office.Interop.Excel.XlVAlign VertAlign = (Microsoft.Office.Interop.Excel.XlVAlign)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).VerticalAlignment;
                                if (VertAlign == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter) {
                                    textstyleclass.Valign = "C";
                                }
                                if (VertAlign == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop) {
                                    textstyleclass.Valign = "T";
                                }
                                if (VertAlign == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignBottom) {
                                    textstyleclass.Valign = "B";
                                }
                                textstyleclass.WordWrap = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).WrapText.ToString();
                                textstyleclass.ID = textstyleclass.Align + "-" + textstyleclass.Valign + "-" + textstyleclass.WordWrap;
                                if (!this.textStyleCollection.Contains(this.textStyleCollection, textstyleclass)) {
                                    this.textStyleCollection.Add(textstyleclass);
                                }
                                // The image style lookup behaves as in the head: an empty part
                                // without a Range.ID, and an exception when a present ID is not
                                // found.
                                string iID = "";
                                if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID != null) {
                                    string cellid = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID;
                                    iID = GongNengHanshu.ImgClsCollection.Find(GongNengHanshu.ImgClsCollection, cellid).ImageStyleID;
                                }
                                BgColorClass bgclass = new BgColorClass();
                                bgclass.BackgroundColor = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Interior.Color.ToString();
                                bgclass.ID = bgclass.BackgroundColor;
                                if (!this.bgColorCollection.Contains(this.bgColorCollection, bgclass)) {
                                    this.bgColorCollection.Add(bgclass);
                                }
                                // The combined style key uses the same F/B/T/I/C layout, so
                                // equal-looking head and field cells get the same StyleId.
                                Styles useclass = new Styles();
                                useclass.ID = ("F" + fo.ID + "B" + bordersclass.ID + "T" + textstyleclass.ID + "I" + iID) + "C" + bgclass.ID;
                                if (!this.stylesCollection.Contains(this.stylesCollection, useclass)) {
                                    useclass.FontID = fo.ID;
                                    useclass.BorderID = bordersclass.ID;
                                    useclass.ImageStyleID = iID;
                                    useclass.TextAlignID = textstyleclass.ID;
                                    useclass.BackgroundID = bgclass.ID;
                                    this.stylesCollection.Add(useclass);
                                }
                                string CelValue = "";
                                string mType = "";
                                // In the field area, IsMerge is copied from the attribute entry
                                // along with Type. It stays false for cells without an entry.
                                bool IfMerge = false;
                                if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j) != null) {
                                    单元格属性类.CellsAttribute t = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j);
                                    mType = t.Type;
                                    IfMerge = t.IsMerge;
                                    if (mType == null) {
                                        mType = "";
                                    }
                                }
                                int colspan = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Columns.Count;
                                int rowspan = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Rows.Count;
                                string width = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString();
                                XAttribute XAttrx = null;
                                // The Merge attribute is added only for a true flag. LINQ to XML
                                // writes the boolean as "true", so unmerged cells carry no Merge
                                // attribute at all.
                                if (IfMerge == true) {
                                    XAttrx = new XAttribute((XName)"Merge", (object)IfMerge);
                                }
                                // Field cells have no case for "4". A field cell typed "4" is
                                // emitted with value "". Cases "0", "1" and "2" behave as in the
                                // head.
                                switch (mType) {
                                    case "0":
                                        if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null) {
                                            CelValue = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2.ToString();
                                            if (CelValue.Contains("\n")) {
                                                CelValue = GongNengHanshu.WrapText(CelValue);
                                            }
                                        }
                                        break;
                                    case "1":
                                        CelValue = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j).DataSourceField;
                                        break;
                                    case "2":
                                        CelValue = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j).DataSourceField;
                                        break;
                                    default:
                                        CelValue = "";
                                        break;
                                }
                                // The same four exclusive span cases choose the Cell layout, so
                                // celle is always set before the optional Merge attribute is
                                // added.
                                if (colspan == 1 && rowspan != 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"RowSpan", (object)rowspan), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                if (rowspan == 1 && colspan != 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"ColSpan", (object)colspan), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                if (rowspan == 1 && colspan == 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                if (colspan != 1 && rowspan != 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"ColSpan", (object)colspan), (object)new XAttribute((XName)"RowSpan", (object)rowspan), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                if (XAttrx != null) {
                                    celle.Add(XAttrx);
                                }
                                rowe.Add(celle);
                            } else {
                                // Empty placeholder Cells keep the field rows aligned with the
                                // area's columns.
                                celle = new XElement((XName)"Cell");
                                rowe.Add(celle);
                            }
                        }
                        rowdoc.Add(rowe);
                    }
                    // The Fields block is appended after ComplexHead.
                    gridxml.Add(rowdoc);
                }

                // The foot section mirrors the field section's row indexing through areahang. It
                // records formulas as the head does, and it infers a plain type for untyped
                // literal cells.
                if ((ga != null) && (ga.Foot != null)) {
                    string[] position = ga.ID.Split(new[] { ',' });
                    int areahang = int.Parse(position[1]);
                    int starthang = ga.Foot.Starthang;
                    int hangcount = ga.Foot.Hangcount;
                    XElement rowdoc = new XElement((XName)"Foot");
                    for (int i = starthang; i < starthang + hangcount; i++) {
                        // Each foot row's Height again comes from column 1 of that row.
                        XElement rowe = new XElement((XName)"Row", (object)new XAttribute((XName)"Height", (object)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, 1]).RowHeight));
                        // The column range and the rule that the row must lie inside the area are
                        // the same as in the other two sections.
                        for (int j = lie; j < bodytemp[i - hang].Count + lie; j++) {
                            XElement celle = null;
                            // As in the fields, the marker row is counted from the area's top row
                            // parsed from ga.ID.
                            if (bodytemp[i - areahang][j - lie].ToString() != "D") {
                                // The font, border, text-style, image, background and
                                // combined-style registration is identical to the earlier
                                // sections.
                                Microsoft.Office.Interop.Excel.Font font = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Font;
                                FontClass fo = new FontClass();
                                if ((font.Name == null) || (font.Name == DBNull.Value)) {
                                    fo.Family = "宋体";
                                } else {
                                    fo.Family = (string)font.Name;
                                }
                                if ((font.Color == null) || (font.Color == DBNull.Value)) {
                                    fo.Color = "0";
                                } else {
                                    fo.Color = font.Color.ToString();
                                }
                                if ((font.Size == null) || (font.Size == DBNull.Value)) {
                                    fo.Size = "10";
                                } else {
                                    fo.Size = font.Size.ToString();
                                }
                                // The bold, italic and underline string tests match the other
                                // sections exactly.
                                string IfBold = font.Bold.ToString();
                                string IfUnderline = font.Underline.ToString();
                                string IfItalic = font.Italic.ToString();
                                string iStyle = "";
                                ArrayList stlist = new ArrayList();
                                if ((IfBold != "") && (IfBold == "True")) {
                                    stlist.Add((object)"B");
                                }
                                if ((IfItalic != "") && (IfItalic == "True")) {
                                    stlist.Add((object)"I");
                                }
                                if ((IfUnderline != "") && (IfUnderline == "2")) {
                                    stlist.Add((object)"U");
                                }
                                foreach (string item in stlist) {
                                    if (item != "") {
                                        iStyle = iStyle + item + "|";
                                    }
                                }
                                if (iStyle != "") {
                                    fo.Style = iStyle.Substring(0, iStyle.Length - 1);
                                }
                                if (fo.Style != null) {
                                    fo.ID = fo.Family + "-" + fo.Color + "-" + fo.Size + "-" + fo.Style;
                                } else {
                                    fo.ID = fo.Family + "-" + fo.Color + "-" + fo.Size;
                                }
                                if (!this.fontcollection.Contains(this.fontcollection, fo)) {
                                    this.fontcollection.Add(fo);
                                }
                                // The four border edges are read and coded exactly as before.
                                Microsoft.Office.Interop.Excel.Borders borders = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Borders;
                                BorderClass leftborder = new BorderClass();
                                leftborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].Color.ToString();
                                Microsoft.Office.Interop.Excel.XlLineStyle linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    leftborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    leftborder.LineStyle = "-1";
                                } else {
                                    leftborder.LineStyle = "0";
                                }
                                leftborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].Weight).ToString());
                                BorderClass topborder = new BorderClass();
                                topborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].Color.ToString();
                                linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    topborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    topborder.LineStyle = "-1";
                                } else {
                                    topborder.LineStyle = "0";
                                }
                                topborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].Weight).ToString());
                                BorderClass rightborder = new BorderClass();
                                rightborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].Color.ToString();
                                linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    rightborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    rightborder.LineStyle = "-1";
                                } else {
                                    rightborder.LineStyle = "0";
                                }
                                rightborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].Weight).ToString());
                                BorderClass bottomborder = new BorderClass();
                                bottomborder.Color = borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].Color.ToString();
                                linestyle = (Microsoft.Office.Interop.Excel.XlLineStyle)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].LineStyle;
                                if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous) {
                                    bottomborder.LineStyle = "1";
                                } else if (linestyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone) {
                                    bottomborder.LineStyle = "-1";
                                } else {
                                    bottomborder.LineStyle = "0";
                                }
                                bottomborder.Weight = this.LineWeightToInt(((Microsoft.Office.Interop.Excel.XlBorderWeight)borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].Weight).ToString());
                                BordersClass bordersclass = new BordersClass();
                                // The border ID format is the same, so foot cells share border
                                // entries with head and field cells that look alike.
                                bordersclass.ID = leftborder.Color + "-" + leftborder.LineStyle + "-" + leftborder.Weight + "-" + topborder.Color + "-" + topborder.LineStyle + "-" + topborder.Weight + "-" + rightborder.Color + "-" + rightborder.LineStyle + "-" + rightborder.Weight + "-" + bottomborder.Color + "-" + bottomborder.LineStyle + "-" + bottomborder.Weight;
                                if (!this.bordersCollection.Contains(this.bordersCollection, bordersclass)) {
                                    List<BorderClass> bl = new List<BorderClass>();
                                    bl.Add(leftborder);
                                    bl.Add(topborder);
                                    bl.Add(rightborder);
                                    bl.Add(bottomborder);
                                    this.bordersCollection.Add(bordersclass);
                                    bordersclass.FourSideBorder = bl;
                                }
                                // The alignment and wrap handling is unchanged.
                                TextStyleClass textstyleclass = new TextStyleClass();
                                Microsoft.Office.Interop.Excel.XlHAlign HorizonAlign = (Microsoft.Office.Interop.Excel.XlHAlign)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).HorizontalAlignment;
                                if (HorizonAlign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter) {
                                    textstyleclass.Align = "C";
                                }
                                if (HorizonAlign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft) {
                                    textstyleclass.Align = "L";
                                }
                                if (HorizonAlign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight) {
                                    textstyleclass.Align = "R";
                                }
                                Microsoft.Office.Interop.Excel.XlVAlign VertAlign = (Microsoft.Office.Interop.Excel.XlVAlign)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).VerticalAlignment;
                                if (VertAlign == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter) {
                                    textstyleclass.Valign = "C";
                                }
                                if (VertAlign == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop) {
                                    textstyleclass.Valign = "T";
                                }
                                if (VertAlign == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignBottom) {
                                    textstyleclass.Valign = "B";
                                }
                                textstyleclass.WordWrap = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).WrapText.ToString();
                                textstyleclass.ID = textstyleclass.Align + "-" + textstyleclass.Valign + "-" + textstyleclass.WordWrap;
                                if (!this.textStyleCollection.Contains(this.textStyleCollection, textstyleclass)) {
                                    this.textStyleCollection.Add(textstyleclass);
                                }
                                // The image style handling is unchanged, including the exception
                                // when a present Range.ID is not found.
                                string iID = "";
                                if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID != null) {
                                    string cellid = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID;
                                    iID = GongNengHanshu.ImgClsCollection.Find(GongNengHanshu.ImgClsCollection, cellid).ImageStyleID;
                                }
                                BgColorClass bgclass = new BgColorClass();
                                bgclass.BackgroundColor = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Interior.Color.ToString();
                                bgclass.ID = bgclass.BackgroundColor;
                                if (!this.bgColorCollection.Contains(this.bgColorCollection, bgclass)) {
                                    this.bgColorCollection.Add(bgclass);
                                }
                                // The combined style key and its one-time registration follow the
                                // same rule as above.
                                Styles useclass = new Styles();
                                useclass.ID = ("F" + fo.ID + "B" + bordersclass.ID + "T" + textstyleclass.ID + "I" + iID) + "C" + bgclass.ID;
                                if (!this.stylesCollection.Contains(this.stylesCollection, useclass)) {
                                    useclass.FontID = fo.ID;
                                    useclass.BorderID = bordersclass.ID;
                                    useclass.ImageStyleID = iID;
                                    useclass.TextAlignID = textstyleclass.ID;
                                    useclass.BackgroundID = bgclass.ID;
                                    this.stylesCollection.Add(useclass);
                                }
                                string CelValue = "";
                                string mType = "";
                                XAttribute XAttrx = null;
                                // For a foot cell whose attribute entry has a null Type, a
                                // non-empty literal value is promoted to type "0" so that its text
                                // is exported. A formula cell or an empty cell stays "". A cell
                                // with no entry at all stays "" whatever it contains.
                                if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j) != null) {
                                    mType = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j).Type;
                                    if (mType == null) {
                                        mType = "";
                                        if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null && ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2.ToString() != "" && !(bool)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).HasFormula) {
                                            mType = "0";
                                        }
                                    }
                                }
                                // Foot formula cells carry their formula text as a Formula
                                // attribute, as head cells do. This is the part that the no-foot
                                // validation at the top requires whenever the area contains
                                // formulas.
                                if ((bool)((Microsoft.Office.Interop.Excel.Range)((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[i, j]).HasFormula) {
                                    string formula = ((Microsoft.Office.Interop.Excel.Range)((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[i, j]).Formula.ToString();
                                    XAttrx = new XAttribute((XName)"Formula", (object)formula);
                                }
                                int colspan = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Columns.Count;
                                int rowspan = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Rows.Count;
                                string width = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString();
                                // The foot switch has the same cases as the field switch. A cell
                                // inferred as "0" above therefore exports its Value2, converted
                                // with WrapText when it spans several lines.
                                switch (mType) {
                                    case "0":
                                        if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null) {
                                            CelValue = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2.ToString();
                                            if (CelValue.Contains("\n")) {
                                                CelValue = GongNengHanshu.WrapText(CelValue);
                                            }
                                        }
                                        break;
                                    case "1":
                                        CelValue = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j).DataSourceField;
                                        break;
                                    case "2":
                                        CelValue = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, whichsheet + "," + i + "," + j).DataSourceField;
                                        break;
                                    default:
                                        CelValue = "";
                                        break;
                                }
                                // The Cell layout is chosen by the same four exclusive span cases.
                                if (colspan == 1 && rowspan != 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"RowSpan", (object)rowspan), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                if (rowspan == 1 && colspan != 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"ColSpan", (object)colspan), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                if (rowspan == 1 && colspan == 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                if (colspan != 1 && rowspan != 1) {
                                    celle = new XElement((XName)"Cell", (object)new XAttribute((XName)"StyleId", (object)useclass.ID), (object)new XAttribute((XName)"ColSpan", (object)colspan), (object)new XAttribute((XName)"RowSpan", (object)rowspan), (object)new XAttribute((XName)"Width", (object)width), new XElement((XName)"Data", (object)new XAttribute((XName)"Type", (object)mType), (object)new XAttribute((XName)"value", (object)CelValue)));
                                }
                                // The formula attribute, when present, goes onto the Cell after
                                // Width.
                                if (XAttrx != null) {
                                    celle.Add(XAttrx);
                                }
                                rowe.Add(celle);
                            } else {
                                // Placeholder Cells keep foot rows the same width as the area.
                                celle = new XElement((XName)"Cell");
                                rowe.Add(celle);
                            }
                        }
                        rowdoc.Add(rowe);
                    }
                    // Foot is attached after Fields.
                    gridxml.Add(rowdoc);
                }

                // A non-empty FreezeFields setting is written as the text of a FreezeFields
                // element, the last child of the root. A null or empty setting writes no element.
                if (ga != null) {
                    if ((ga.FreezeFields != null) && (ga.FreezeFields != "")) {
                        XElement FreezeFields = new XElement((XName)"FreezeFields", (object)ga.FreezeFields);
                        gridxml.Add(FreezeFields);
                    }
                }

                // On success the wait dialog is not touched here, so it remains for the caller to
                // close.
                return gridxml;
            } catch (Exception ex) {
                this.vWaitDialogForm.Dispose();
                this.vWaitDialogForm.Close();
                XtraMessageBox.Show((("构造GridArea失败\r\n[行：" + hang) + "、列：" + lie) + "]\r\n" + ex.Message);
                return null;
            }
        }
    }
}

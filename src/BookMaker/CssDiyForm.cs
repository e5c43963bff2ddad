/*
 * Event handlers for a form that sets up building an .epub book. The form has a grid of build
 * options whose rows are checked on validation, a stylesheet selector with simple and advanced
 * editing tabs, pickers for the source file, save path and cover, and toggles that enable
 * size-unit boxes. Most state is shared through bm.ci, where bm.ci.apk is used as the row index
 * into the table bm.ci.apn that these handlers read and write. DataGridViewMakingCellValidating
 * rejects bad grid values before DataGridViewMakingCellEndEdit acts on accepted ones. Simple-tab
 * style values move to and from the current row through LoadCssDiy and SaveCssDiy, and
 * CopyCssDiyToAdvance mirrors them into the advanced tab's controls.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

public partial class CssDiyForm : Form
{
    private void DataGridViewMakingCellEndEdit(object sender, DataGridViewCellEventArgs e)
    {
        // Validation sets ErrorText on a rejected value, so it is cleared here once an edit ends,
        // or the error mark would stay on the row after a later good value.
        DataGridViewMaking.Rows[e.RowIndex].ErrorText = string.Empty;
        bm.ci.asl(bm.ci.apk);
        // The switch is on the row index minus 5, so case 0 is grid row 5 and case 4 is grid row
        // 9; other rows need nothing done after the edit. The checked context raises
        // OverflowException rather than wrapping if the subtraction overflows.
        switch (checked(e.RowIndex - 5))
        {
            case 0:
                {
                    // The row 5 value goes to tbCreator and is then followed by bm.ci.asi.
                    tbCreator.Text = DataGridViewMaking.Rows[e.RowIndex].Cells[0].Value.ToString();
                    bm.ci.asi();
                    break;
                }

            case 4:
                {
                    // Row 9 passes validation only with a number from 0 to 3. The comparisons
                    // below use Visual Basic loose object comparison, so a cell holding the text
                    // "3" still matches the integer 3.
                    object objectValue = RuntimeHelpers.GetObjectValue(DataGridViewMaking.Rows[e.RowIndex].Cells[0].Value);
                    // A value of 0 sets bm.ci.aqf to bm.ci.cj.aqg and leaves the indent box as it
                    // is.
                    bool flag = Operators.ConditionalCompareObjectEqual(objectValue, 0, false);
                    if (flag)
                    {
                        bm.ci.aqf = bm.ci.cj.aqg;
                        break;
                    }

                    flag = Operators.ConditionalCompareObjectEqual(objectValue, 1, false);
                    if (flag)
                    {
                        bm.ci.aqf = bm.ci.cj.aqh;
                        // Values 1 and 2 force the indent to "0" and lock the box, so it cannot be
                        // edited while either is chosen.
                        ComboBoxCssDiyTextIndentOld.Text = "0";
                        ComboBoxCssDiyTextIndentOld.Enabled = false;
                        break;
                    }

                    flag = Operators.ConditionalCompareObjectEqual(objectValue, 2, false);
                    if (flag)
                    {
                        bm.ci.aqf = bm.ci.cj.aqi;
                        ComboBoxCssDiyTextIndentOld.Text = "0";
                        ComboBoxCssDiyTextIndentOld.Enabled = false;
                        break;
                    }

                    flag = Operators.ConditionalCompareObjectEqual(objectValue, 3, false);
                    if (flag)
                    {
                        bm.ci.aqf = bm.ci.cj.aqj;
                        // Value 3 reads the "text-indent" setting in the "diy" section through
                        // bm.ci.auq and unlocks the box. A stored "0" is shown as "2", so the box
                        // never opens at zero; any other stored value, such as "1.5", is shown
                        // unchanged.
                        string indent = bm.ci.auq("diy", "text-indent", null);
                        ComboBoxCssDiyTextIndentOld.Text = Conversions.ToString(Interaction.IIf(Operators.CompareString(indent, "0", false) == 0, "2", indent));
                        ComboBoxCssDiyTextIndentOld.Enabled = true;
                        break;
                    }

                    break;
                }
        }
    }

    private void DataGridViewMakingCellValidating(object sender, DataGridViewCellValidatingEventArgs e)
    {
        // Each checked row is tested twice: first the value must be numeric, then it must be in
        // range. A failure puts a localized message in both the row's ErrorText and a message box,
        // and e.Cancel keeps the cell in edit mode. Rows not listed in the switch are accepted as
        // they are.
        checked
        {
            switch (e.RowIndex)
            {
                case 0:
                    {
                        bool flag = !Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(e.FormattedValue));
                        if (flag)
                        {
                            DataGridViewMaking.Rows[e.RowIndex].ErrorText = bg.ce.lj.GetString("PromptDataGridViewMakingTocLevel", bg.ce.ll);
                            Interaction.MsgBox(bg.ce.lj.GetString("PromptDataGridViewMakingTocLevel", bg.ce.ll), MsgBoxStyle.OkOnly, null);
                            e.Cancel = true;
                            break;
                        }

                        // After the numeric test, row 0 must be between 1 and 9 inclusive. For
                        // example, "0" or "10" is rejected and "3" is accepted. The comparisons
                        // turn the formatted text into a number.
                        flag = Conversions.ToBoolean(Interaction.IIf(Conversions.ToBoolean(e.FormattedValue != null) && Conversions.ToBoolean(((Operators.ConditionalCompareObjectLess(e.FormattedValue, 1, false) || Operators.ConditionalCompareObjectGreater(e.FormattedValue, 9, false)) ? true : false)), true, false));
                        if (flag)
                        {
                            DataGridViewMaking.Rows[e.RowIndex].ErrorText = bg.ce.lj.GetString("PromptDataGridViewMakingTocLevelNum", bg.ce.ll);
                            Interaction.MsgBox(bg.ce.lj.GetString("PromptDataGridViewMakingTocLevelNum", bg.ce.ll), MsgBoxStyle.OkOnly, null);
                            e.Cancel = true;
                            break;
                        }

                        break;
                    }

                case 1:
                    {
                        bool flag2 = !Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(e.FormattedValue));
                        if (flag2)
                        {
                            DataGridViewMaking.Rows[e.RowIndex].ErrorText = bg.ce.lj.GetString("PromptDataGridViewMakingChapterLevel", bg.ce.ll);
                            Interaction.MsgBox(bg.ce.lj.GetString("PromptDataGridViewMakingChapterLevel", bg.ce.ll), MsgBoxStyle.OkOnly, null);
                            e.Cancel = true;
                        }
                        else
                        {
                            // Row 1 accepts only the single value 2, so any other number, such as
                            // "1" or "3", is rejected with the chapter-level message.
                            flag2 = Conversions.ToBoolean(Interaction.IIf(e.FormattedValue != null && Operators.ConditionalCompareObjectNotEqual(e.FormattedValue, 2, false), true, false));
                            if (flag2)
                            {
                                DataGridViewMaking.Rows[e.RowIndex].ErrorText = bg.ce.lj.GetString("PromptDataGridViewMakingChapterLevelNum", bg.ce.ll);
                                Interaction.MsgBox(bg.ce.lj.GetString("PromptDataGridViewMakingChapterLevelNum", bg.ce.ll), MsgBoxStyle.OkOnly, null);
                                e.Cancel = true;
                            }
                        }

                        break;
                    }

                case 8:
                    {
                        bool flag3 = !Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(e.FormattedValue));
                        if (flag3)
                        {
                            DataGridViewMaking.Rows[e.RowIndex].ErrorText = bg.ce.lj.GetString("PromptDataGridViewMakingInitialStyle", bg.ce.ll);
                            Interaction.MsgBox(bg.ce.lj.GetString("PromptDataGridViewMakingInitialStyle", bg.ce.ll), MsgBoxStyle.OkOnly, null);
                            e.Cancel = true;
                            break;
                        }

                        // Row 8 accepts 0, 1 or 2.
                        flag3 = Conversions.ToBoolean(Interaction.IIf(Conversions.ToBoolean(e.FormattedValue != null) && Conversions.ToBoolean(((Operators.ConditionalCompareObjectLess(e.FormattedValue, 0, false) || Operators.ConditionalCompareObjectGreater(e.FormattedValue, 2, false)) ? true : false)), true, false));
                        if (flag3)
                        {
                            DataGridViewMaking.Rows[e.RowIndex].ErrorText = bg.ce.lj.GetString("PromptDataGridViewMakingInitialStyleNum", bg.ce.ll);
                            Interaction.MsgBox(bg.ce.lj.GetString("PromptDataGridViewMakingInitialStyleNum", bg.ce.ll), MsgBoxStyle.OkOnly, null);
                            e.Cancel = true;
                            break;
                        }

                        break;
                    }

                case 9:
                    {
                        bool flag4 = !Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(e.FormattedValue));
                        if (flag4)
                        {
                            DataGridViewMaking.Rows[e.RowIndex].ErrorText = bg.ce.lj.GetString("PromptDataGridViewMakingIndentStyle", bg.ce.ll);
                            Interaction.MsgBox(bg.ce.lj.GetString("PromptDataGridViewMakingIndentStyle", bg.ce.ll), MsgBoxStyle.OkOnly, null);
                            e.Cancel = true;
                            break;
                        }

                        // Row 9 accepts 0 to 3, the same range that DataGridViewMakingCellEndEdit
                        // maps onto bm.ci.aqf.
                        flag4 = Conversions.ToBoolean(Interaction.IIf(Conversions.ToBoolean(e.FormattedValue != null) && Conversions.ToBoolean(((Operators.ConditionalCompareObjectLess(e.FormattedValue, 0, false) || Operators.ConditionalCompareObjectGreater(e.FormattedValue, 3, false)) ? true : false)), true, false));
                        if (flag4)
                        {
                            DataGridViewMaking.Rows[e.RowIndex].ErrorText = bg.ce.lj.GetString("PromptDataGridViewMakingIndentStyleNum", bg.ce.ll);
                            Interaction.MsgBox(bg.ce.lj.GetString("PromptDataGridViewMakingIndentStyleNum", bg.ce.ll), MsgBoxStyle.OkOnly, null);
                            e.Cancel = true;
                        }
                        break;
                    }
            }
        }
    }

    private void CssSelectChanged(object sender, EventArgs e)
    {
        checked
        {
            // The body runs only while bm.ci.apl equals bm.ci.apk.
            bool flag = bm.ci.apl == bm.ci.apk;
            if (flag)
            {
                string cssDiy = bg.ce.lj.GetString("strCssDiy", bg.ce.ll);
                // The localized "strCssDiy" name is joined with a fixed comma-separated list of
                // other names. The selected text is then tested against this list through aj.cc.ld
                // to decide whether the custom stylesheet is chosen.
                string text = cssDiy + ",自定义,自訂,EpubSTAR-DIY";
                flag = aj.cc.ld(ComboBoxCssSelect.Text, text);
                if (flag)
                {
                    // For the custom stylesheet, the advanced tab opens and is enabled only when
                    // bm.ci.aqi.avz is bm.ci.cl.x or bm.ci.cl.y. Any other value falls back to the
                    // simple tab with the advanced controls disabled, the same as choosing a
                    // non-custom stylesheet.
                    switch (bm.ci.aqi.avz)
                    {
                        case bm.ci.cl.x:
                        case bm.ci.cl.y:
                            TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiyAdvance");
                            SplitContainerssCssDiyAdvance.Enabled = true;
                            RadioButtonCssDiyAdvance.Enabled = true;
                            RadioButtonCssDiyAdvance.Checked = true;
                            break;
                        default:
                            TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiySimple");
                            SplitContainerssCssDiyAdvance.Enabled = false;
                            RadioButtonCssDiyAdvance.Enabled = false;
                            RadioButtonCssDiySimple.Checked = true;
                            break;
                    }
                }
                else
                {
                    TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiySimple");
                    SplitContainerssCssDiyAdvance.Enabled = false;
                    RadioButtonCssDiyAdvance.Enabled = false;
                    RadioButtonCssDiySimple.Checked = true;
                }
                // The combo's SelectedIndex is used directly as a row index into bm.ci.apt. The
                // file name shown is therefore correct only while the rows of apt are in the same
                // order as the combo's items.
                TextBoxCssSelectFile.Text = Conversions.ToString(bm.ci.apt.Rows[ComboBoxCssSelect.SelectedIndex]["cssfile"]);
                bm.ci.apl = bm.ci.apk;
            }
        }
    }

    private void NoOpHandler(object sender, EventArgs e)
    {
    }

    private void TextBoxCssSelectFileChanged(object sender, EventArgs e)
    {
        try
        {
            // Each edit of the file box is written at once to the "cssfile" column of the current
            // row in bm.ci.apn. Any exception, such as an out-of-range bm.ci.apk, is discarded,
            // and that edit is not stored.
            bm.ci.apn.Rows[checked(bm.ci.apk)]["cssfile"] = TextBoxCssSelectFile.Text;
        }
        catch (Exception ex)
        {
            ProjectData.SetProjectError(ex);
            ProjectData.ClearProjectError();
        }
    }

    private void EditCssFile(object sender, EventArgs e)
    {
        try
        {
            // The path is bm.ci.amo, a backslash and the file name, wrapped in double quotes so
            // that Notepad gets it as one argument even when it contains spaces. A failure to
            // start the process is reported in a message box and not thrown.
            Process.Start("notepad.exe", "\"" + bm.ci.amo + "\\" + TextBoxCssSelectFile.Text + "\"");
        }
        catch (Exception ex)
        {
            ProjectData.SetProjectError(ex);
            Exception ex2 = ex;
            Interaction.MsgBox(ex2.Message, MsgBoxStyle.OkOnly, null);
            ProjectData.ClearProjectError();
        }
    }

    private void SelectSourceClick(object sender, EventArgs e)
    {
        SelectSource();
    }

    private void SelectSavePathClick(object sender, EventArgs e)
    {
        SelectSavePath();
    }

    private void SelectCoverClick(object sender, EventArgs e)
    {
        LoadCover();
    }

    private void SelectSource()
    {
        string text = tbSource.Text;
        // An empty result from bm.ci.asw, for example when the dialog is cancelled, keeps the
        // previous source text rather than clearing the box.
        string selected = bm.ci.asw();
        tbSource.Text = Conversions.ToString(Interaction.IIf(Operators.CompareString(selected, "", false) == 0, text, selected));
        // bm.ci.anx is copied to the name box, the first book-grid cell and the label.
        tbBookName.Text = bm.ci.anx;
        DataGridViewBook[0, 0].Value = bm.ci.anx;
        LabelBookName.Text = bm.ci.anx;
        // The save path and the follow-up steps run only when bm.ci.anx is non-empty.
        bool flag = Operators.CompareString(bm.ci.anx, "", false) != 0;
        if (flag)
        {
            bm.ci.amv = bm.ci.asy(Strings.Trim(tbSource.Text));
            // The save path is bm.ci.amv, or the "PathObject" setting in the "Path" section if amv
            // is empty, then a backslash, the book name and ".epub". For example, amv "D:\Books"
            // with anx "Novel" gives "D:\Books\Novel.epub".
            tbPathSave.Text = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject(Interaction.IIf(!(Operators.CompareString(bm.ci.amv, "", false) == 0), bm.ci.amv, bm.ci.auq("Path", "PathObject", null)), "\\"), bm.ci.anx), ".epub"));
            bm.ci.amt = bm.ci.asy(Strings.Trim(tbSource.Text));
            string sourceFile = bm.ci.asx(tbSource.Text);
            // The value from bm.ci.asx for the source text is passed on to afj.
            afj(sourceFile);
        }
    }

    private void StoreSourceInfo()
    {
        DataRow dataRow = bm.ci.apn.Rows[checked(bm.ci.apk)];
        // bm.ci.asw is called again here, and its result goes to the "Sourcefile" column of the
        // current row, with bm.ci.anx stored as "Title".
        string value = bm.ci.asw();
        dataRow["Sourcefile"] = value;
        dataRow["Title"] = bm.ci.anx;
    }

    private void SelectSavePath()
    {
        string text = tbPathSave.Text;
        string selected = bm.ci.atc();
        // As in SelectSource, an empty result keeps the earlier path, and bm.ci.BYJW runs after
        // the box is updated.
        tbPathSave.Text = Conversions.ToString(Interaction.IIf(Operators.CompareString(selected, "", false) == 0, text, selected));
        bm.ci.BYJW();
    }

    private void LoadCover()
    {
        // The cover path in bm.ci.aol is read after this call. If that file does not exist, the
        // picture is left as it was and a localized warning is shown.
        bm.ci.BPbRmMnaEmMxNslPIu9IQJtqb();
        bool flag = Microsoft.VisualBasic.FileIO.FileSystem.FileExists(bm.ci.aol);
        if (flag)
        {
            PictureBoxCover.ImageLocation = bm.ci.aol;
            PictureBoxCover.SizeMode = PictureBoxSizeMode.Zoom;
            Bitmap image = new Bitmap(bm.ci.aol);
            PictureBoxCover.ClientSize = new Size(PictureBoxCover.Width, PictureBoxCover.Height);
            PictureBoxCover.Image = image;
            checked
            {
                // InStrRev gives the 1-based position of the last backslash, and Mid keeps
                // everything before it. For "C:\img\cover.jpg" the position is 7, so bm.ci.amx
                // becomes "C:\img". A path with no backslash returns 0 and leaves amx unchanged.
                int num = Strings.InStrRev(bm.ci.aol, "\\", -1, CompareMethod.Binary);
                flag = num != 0;
                if (flag)
                {
                    bm.ci.amx = Strings.Mid(bm.ci.aol, 1, num - 1);
                }
            }
        }
        else
        {
            Interaction.MsgBox(bg.ce.lj.GetString("PromptLoadCover", bg.ce.ll), MsgBoxStyle.Exclamation, Application.ProductName);
        }
    }

    private void AryClick(object sender, EventArgs e)
    {
        bm.ci.ary();
    }

    private void ArzClick(object sender, EventArgs e)
    {
        bm.ci.arz();
    }

    private void RadioButtonCssDiyAdvanceChanged(object sender, EventArgs e)
    {
        // CheckedChanged fires for both unchecking and checking, so the tab is switched only on
        // the event where this button has become checked.
        bool @checked = RadioButtonCssDiyAdvance.Checked;
        if (@checked)
        {
            TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiyAdvance");
        }
    }

    private void RadioButtonCssDiySimpleChanged(object sender, EventArgs e)
    {
        bool @checked = RadioButtonCssDiySimple.Checked;
        if (@checked)
        {
            TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiySimple");
        }
    }

    private void SplitVerticalClick(object sender, EventArgs e)
    {
        SplitContainerssCssDiyAdvance.Orientation = Orientation.Vertical;
    }

    private void SplitHorizontalClick(object sender, EventArgs e)
    {
        SplitContainerssCssDiyAdvance.Orientation = Orientation.Horizontal;
    }

    private void TextFontSizeChanged(object sender, EventArgs e)
    {
        // The unit box is enabled only when the size text is numeric. A non-numeric entry disables
        // the unit choice, and each border width handler below follows the same rule for its own
        // side.
        bool flag = Versioned.IsNumeric(ComboBoxCssDiyTextFontSize.Text);
        if (flag)
        {
            ComboBoxCssDiyTextFontSizeUnit.Enabled = true;
        }
        else
        {
            ComboBoxCssDiyTextFontSizeUnit.Enabled = false;
        }
    }

    private void BorderTopWidthChanged(object sender, EventArgs e)
    {
        ComboBoxCssDiyBorderTopWidthUnit.Enabled = Versioned.IsNumeric(ComboBoxCssDiyBorderTopWidth.Text);
    }

    private void BorderRightWidthChanged(object sender, EventArgs e)
    {
        ComboBoxCssDiyBorderRightWidthUnit.Enabled = Versioned.IsNumeric(ComboBoxCssDiyBorderRightWidth.Text);
    }

    private void BorderBottomWidthChanged(object sender, EventArgs e)
    {
        ComboBoxCssDiyBorderBottomWidthUnit.Enabled = Versioned.IsNumeric(ComboBoxCssDiyBorderBottomWidth.Text);
    }

    private void BorderLeftWidthChanged(object sender, EventArgs e)
    {
        ComboBoxCssDiyBorderLeftWidthUnit.Enabled = Versioned.IsNumeric(ComboBoxCssDiyBorderLeftWidth.Text);
    }

    private void ListItemChecked(object sender, ItemCheckedEventArgs e)
    {
    }

    private void ListItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
    {
        // Selecting an item passes the current row index and the item text to ach, and deselecting
        // passes the same pair to aci.
        bool isSelected = e.IsSelected;
        if (isSelected)
        {
            ach(bm.ci.apk, e.Item.Text);
        }
        else
        {
            aci(bm.ci.apk, e.Item.Text);
        }
    }

    private void ApplyCssDiy(object sender, EventArgs e)
    {
        // The simple-tab values are first saved to the current row, then mirrored into the
        // advanced tab. Both steps read the same simple-tab controls.
        SaveCssDiy();
        CopyCssDiyToAdvance();
    }

    private void LoadCssDiy()
    {
        checked
        {
            // The current row of bm.ci.apn is read into the simple-tab controls using the same
            // eleven column names that SaveCssDiy writes. A column renamed in one method must be
            // renamed in the other, or values stop round-tripping.
            DataRow dataRow = bm.ci.apn.Rows[bm.ci.apk];
            ComboBoxCssDiyPageUp.Text = Conversions.ToString(dataRow["bodyMargin-top"]);
            ComboBoxCssDiyPageRight.Text = Conversions.ToString(dataRow["bodyMargin-right"]);
            ComboBoxCssDiyPageBottom.Text = Conversions.ToString(dataRow["bodyMargin-bottom"]);
            ComboBoxCssDiyPageLeft.Text = Conversions.ToString(dataRow["bodyMargin-left"]);
            ComboBoxCssDiyLineHeightOld.Text = Conversions.ToString(dataRow["bodyline-height"]);
            ComboBoxCssDiyPMarginTop.Text = Conversions.ToString(dataRow["pMargin-top"]);
            ComboBoxCssDiyPMarginBottom.Text = Conversions.ToString(dataRow["pMargin-bottom"]);
            ComboBoxCssDiyTextFontSizeOld.Text = Conversions.ToString(dataRow["bodyfont-size"]);
            ComboBoxCssDiyTextFontColor.Text = Conversions.ToString(dataRow["bodycolor"]);
            ComboBoxCssDiyTextIndentOld.Text = Conversions.ToString(dataRow["ptext-indent"]);
            ComboBoxCssDiyTextAlignOld.Text = Conversions.ToString(dataRow["bodytext-align"]);
        }
    }

    private void CopyCssDiyToAdvance()
    {
        // Nine values are mirrored into the advanced tab. The paragraph top and bottom margins
        // have no counterpart here, so they stay on the simple tab only.
        ComboBoxCssDiyMarginTop.Text = ComboBoxCssDiyPageUp.Text;
        ComboBoxCssDiyMarginRight.Text = ComboBoxCssDiyPageRight.Text;
        ComboBoxCssDiyMarginBottom.Text = ComboBoxCssDiyPageBottom.Text;
        ComboBoxCssDiyMarginLeft.Text = ComboBoxCssDiyPageLeft.Text;
        ComboBoxCssDiyLineHeight.Text = ComboBoxCssDiyLineHeightOld.Text;
        ComboBoxCssDiyTextFontSize.Text = ComboBoxCssDiyTextFontSizeOld.Text;
        ComboBoxCssDiyColor.Text = ComboBoxCssDiyTextFontColor.Text;
        ComboBoxCssDiyTextIndent.Text = ComboBoxCssDiyTextIndentOld.Text;
        ComboBoxCssDiyTextAlign.Text = ComboBoxCssDiyTextAlignOld.Text;
    }

    private void SaveCssDiy()
    {
        checked
        {
            // These eleven columns are written as raw control text with no numeric check. Whatever
            // the boxes hold, including an empty string, is stored in the current row.
            DataRow dataRow = bm.ci.apn.Rows[bm.ci.apk];
            dataRow["bodyMargin-top"] = ComboBoxCssDiyPageUp.Text;
            dataRow["bodyMargin-right"] = ComboBoxCssDiyPageRight.Text;
            dataRow["bodyMargin-bottom"] = ComboBoxCssDiyPageBottom.Text;
            dataRow["bodyMargin-left"] = ComboBoxCssDiyPageLeft.Text;
            dataRow["bodyline-height"] = ComboBoxCssDiyLineHeightOld.Text;
            dataRow["pMargin-top"] = ComboBoxCssDiyPMarginTop.Text;
            dataRow["pMargin-bottom"] = ComboBoxCssDiyPMarginBottom.Text;
            dataRow["bodyfont-size"] = ComboBoxCssDiyTextFontSizeOld.Text;
            dataRow["bodycolor"] = ComboBoxCssDiyTextFontColor.Text;
            dataRow["ptext-indent"] = ComboBoxCssDiyTextIndentOld.Text;
            dataRow["bodytext-align"] = ComboBoxCssDiyTextAlignOld.Text;
        }
    }
}

/*
 * Computes a bar's weight from its diameter and length text, and fills rows of a DataGridView from
 * either a DataTable or an ArrayList of records. Both fill methods look up each record's code in
 * the shared table dt by its 编号 column. They copy that template row's Number4, Number5, Number7
 * and, when the record gives none, Number16 values beside the record's own fields. ToDetailTable
 * stores its grid in the dgv field, and ArrayListToDetailTable falls back on that field when
 * passed null. Each row that receives a code is passed to dgv_CellEndEdit with column 1, and at
 * the end the grid is scrolled to the first filled row.
 */
using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using Publics;

namespace DataTables
{
    public partial class DetailTable
    {
        #region 计算重量
        /// <summary>
        /// 根据直径和长度计算重量
        /// </summary>
        public string WeightCompute(string diameter, string length, int num)
        {
            // Stays 0 when the diameter has no weight entry or any parse fails, so those cases
            // return "0.00".
            double zw = 0;

            try
            {
                double len = 0;

                // 先对长度进行处理转换为double型数值
                if (length.Contains("~"))
                {
                    // 长度范围
                    int index = length.IndexOf('~');
                    // The length becomes the midpoint, e.g. "1000~1200" gives 1100.
                    double len1 = Double.Parse(length.Substring(0, index));
                    double len2 = Double.Parse(length.Substring(index + 1));
                    len = (len1 + len2) / 2;
                }
                else if (length.Contains("\n"))
                {
                    // 弯起筋长度
                    string[] strArr = length.Split('\n');
                    // The values that met.TextToNum gives for each line of a bent-bar length are
                    // summed into one total length.
                    for (int i = 0; i < strArr.Length; i++)
                    {
                        len = len + met.TextToNum(strArr[i]);
                    }
                }
                else
                {
                    // 直筋长度
                    len = Double.Parse(length);
                }

                // 计算总重量
                string strVal = (string)t_setup.Has_gjzl[diameter];
                // A diameter with no entry in Has_gjzl gives null here, so a notice is shown and
                // the weight stays 0.
                if (strVal != null)
                {
                    // Any unit other than "米" is scaled by lb_cddwxs and divided by 1000 before
                    // the weight per metre is applied, e.g. weight 0.617, length 2100, factor 1,
                    // quantity 10 gives 12.957, shown as "12.96".
                    if (t_setup.Lb_cddw != "米")
                    {
                        // 钢筋长度单位为mm时乘以转换系数
                        zw = float.Parse(strVal) * len * t_setup.Lb_cddwxs / 1000 * num;
                    }
                    else
                    {
                        // With the unit set to 米 the length is used as it is, with no scaling.
                        zw = float.Parse(strVal) * len * num;
                    }
                }
                else
                {
                    MessageBox.Show("钢筋直径（" + diameter + "）没有对应的钢筋理论重量！", "提示",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
                // A malformed number in the length or in the weight entry lands here; zw is only
                // assigned after all parsing succeeds, so it is still 0.
                MessageBox.Show(ex.Message);
            }

            // Rounded to two decimals and formatted with at least one integer digit, e.g. 0.5
            // gives "0.50".
            return Math.Round(zw, 2).ToString("#0.00");
        }
        #endregion

        #region 填充明细表
        /// <summary>
        /// 在DataGridView表格中布置若干行
        /// </summary>
        public void ToDetailTable(DataGridView dgv_gjb, DataTable dt1, object tu, int curRow = -1)
        {
            // Keeps this grid in the dgv field, where ArrayListToDetailTable finds it when it is
            // given null.
            dgv = dgv_gjb;

            int curRow1;
            int startRow = 0;

            // 统一插入若干空行
            for (int i = 0; i < dt1.Rows.Count; i++)
            {
                // With curRow -1 each record is appended as a new row, taken as RowCount - 2 so
                // the trailing new-row entry counts as the last row; otherwise rows curRow, curRow
                // + 1 and so on are overwritten and must already exist.
                if (curRow == -1)
                {
                    dgv_gjb.Rows.Add();
                    curRow1 = dgv_gjb.RowCount - 2;
                }
                else
                {
                    curRow1 = curRow + i;
                }

                // Only the first filled row records startRow and carries tu in the Tag of its
                // Number8 cell.
                if (i == 0)
                {
                    startRow = curRow1;
                    if (tu != null) dgv_gjb["Number8", curRow1].Tag = tu;
                }

                // dt1 columns by position: 0 goes to Number1, 1 to Number6, 2 to Number10, 3 is
                // the code, 4 goes to Number12, 5 to Number15, and 6 is an optional Number16
                // override.
                DataRow[] selRow = dt.Select("编号='" + dt1.Rows[i][3].ToString() + "'");

                dgv_gjb["Number3", curRow1].Value = dt1.Rows[i][3].ToString();
                // If no template row matches, selRow[0] throws and the message is shown. The rest
                // of this row stays blank except Number3, and the loop goes on.
                try
                {
                    dgv_gjb["Number4", curRow1].Value = selRow[0]["Number4"].ToString();
                    dgv_gjb["Number5", curRow1].Value = selRow[0]["Number5"].ToString();
                    dgv_gjb["Number7", curRow1].Value = selRow[0]["Number7"].ToString();
                    dgv_gjb["Number1", curRow1].Value = dt1.Rows[i][0].ToString();
                    dgv_gjb["Number6", curRow1].Value = dt1.Rows[i][1].ToString();
                    // Number9 is the 1-based row position, e.g. row index 4 shows 5.
                    dgv_gjb["Number9", curRow1].Value = curRow1 + 1;
                    dgv_gjb["Number10", curRow1].Value = dt1.Rows[i][2].ToString();
                    dgv_gjb["Number12", curRow1].Value = dt1.Rows[i][4].ToString();
                    dgv_gjb["Number15", curRow1].Value = dt1.Rows[i][5].ToString();

                    if (dt1.Rows[i][6].ToString() != "")
                        dgv_gjb["Number16", curRow1].Value = dt1.Rows[i][6].ToString();
                    else
                        dgv_gjb["Number16", curRow1].Value = selRow[0]["Number16"].ToString();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }



                // Called for each row once its cells are set, whether or not the template lookup
                // succeeded.
                dgv_CellEndEdit(curRow1, 1);
            }

            // Scrolls to the first row filled; with an empty dt1 this is row 0.
            dgv_gjb.FirstDisplayedScrollingRowIndex = startRow;
        }


        /// <summary>
        /// 在DataGridView表格中布置若干行
        /// </summary>
        public void ArrayListToDetailTable(DataGridView dgv_gjb, ArrayList arrL, object tu, int curRow = -1)
        {
            // A null grid falls back to the one held in dgv, such as the one last passed to
            // ToDetailTable.
            if (dgv_gjb == null) dgv_gjb = dgv;

            int curRow1;
            int startRow = 0;

            // 统一插入若干空行
            for (int i = 0; i < arrL.Count; i++)
            {
                if (curRow == -1)
                {
                    dgv_gjb.Rows.Add();
                    curRow1 = dgv_gjb.RowCount - 2;
                }
                else
                {
                    curRow1 = curRow + i;
                }

                if (i == 0)
                {
                    startRow = curRow1;
                    if (tu != null) dgv_gjb["Number8", curRow1].Tag = tu;
                }


                string[] strA = null;
                int[] intA1 = null;
                int[] intA2 = null;
                long[] l = null;
                string[] str1 = null;

                // Each entry is either an ArrayList of five arrays (string[], int[], int[],
                // long[], string[]) or a plain string[] read up to index 6.
                if (arrL[i] is ArrayList)
                {
                    ArrayList arr = (ArrayList)arrL[i];
                    strA = (string[])arr[0];
                    intA1 = (int[])arr[1];
                    intA2 = (int[])arr[2];

                    l = (long[])arr[3];
                    // The long values are turned into strings before being handed to
                    // Cal_Dayang_Str.
                    string[] str = new string[l.Length];
                    for (int m = 0; m < l.Length; m++)
                    {
                        str[m] = l[m] + "";
                    }

                    str1 = (string[])arr[4];

                    string[] strB = null;
                    // A 堂形 record whose first int values are both 0 and which has a single long
                    // value uses the one-argument overload, taking its figures from the 直1
                    // template row.
                    if (strA[3].Contains("堂形") && intA1[0] == 0 && intA2[0] == 0 && l.Length == 1)
                    {
                        strB = Cal_Dayang_Str(str[0]);
                    }
                    else
                        strB = Cal_Dayang_Str(intA1, intA2, str, str1);

                    dgv_gjb["Number3", curRow1].Value = strB[0];
                    dgv_gjb["Number4", curRow1].Value = strB[1];
                    dgv_gjb["Number5", curRow1].Value = strB[2];
                    dgv_gjb["Number6", curRow1].Value = strB[3];
                    dgv_gjb["Number7", curRow1].Value = strB[4];
                    dgv_gjb["Number8", curRow1].Value = strB[6];
                    // strB[6] is a ';'-separated string whose first field is parsed as this row's
                    // height.
                    string[] strC = strB[6].Split(';');
                    dgv_gjb.Rows[curRow1].Height = int.Parse(strC[0]);
                    dgv_gjb["Number16", curRow1].Value = strB[5];
                }
                else
                {
                    strA = (string[])arrL[i];
                    // A record with an empty code only writes its label into Number1 and skips
                    // everything else, including numbering and dgv_CellEndEdit.
                    if (strA[1] == "")
                    {
                        dgv_gjb["Number1", curRow1].Value = strA[0];
                        continue;
                    }

                    // For 堂形 records the code 孔位 is both looked up and shown as 直1.
                    if (strA[3].Contains("堂形") && strA[1] == "孔位") strA[1] = "直1";

                    // This path has no catch, so a code missing from dt makes selRow[0] throw out
                    // of the method, leaving the earlier rows filled.
                    DataRow[] selRow = dt.Select("编号='" + strA[1] + "'");
                    dgv_gjb["Number3", curRow1].Value = strA[1];
                    dgv_gjb["Number6", curRow1].Value = strA[2];
                    dgv_gjb["Number4", curRow1].Value = selRow[0]["Number4"].ToString();
                    dgv_gjb["Number5", curRow1].Value = selRow[0]["Number5"].ToString();
                    dgv_gjb["Number7", curRow1].Value = selRow[0]["Number7"].ToString();

                    if (!string.IsNullOrEmpty(strA[6])) dgv_gjb["Number16", curRow1].Value = strA[6];
                    else dgv_gjb["Number16", curRow1].Value = selRow[0]["Number16"].ToString();
                }

                // Shared tail for both entry kinds: the label, the 1-based row number and strA[3]
                // to strA[5].
                dgv_gjb["Number1", curRow1].Value = strA[0];

                dgv_gjb["Number9", curRow1].Value = curRow1 + 1;
                dgv_gjb["Number10", curRow1].Value = strA[3];
                dgv_gjb["Number12", curRow1].Value = strA[4];
                dgv_gjb["Number15", curRow1].Value = strA[5];

                dgv_CellEndEdit(curRow1, 1);
            }

            dgv.FirstDisplayedScrollingRowIndex = startRow;
        }

        /// <summary>
        /// Builds the same seven-slot array that the ArrayList path reads: code, Number4, Number5,
        /// the given text as Number6, Number7, a Number16 value and a height string.
        /// </summary>
        public string[] Cal_Dayang_Str(string mids)
        {
            // Slot 5 stays empty and slot 6 keeps this default, whose first field 0 is used as the
            // row height in ArrayListToDetailTable.
            string[] result = new string[7] { "", "", "", "", "", "", "0;16;0;0;0;0;1" };
            // Requires a 直1 row in dt; without one, selRow[0] throws.
            DataRow[] selRow = dt.Select("编号='直1'");
            result[0] = "直1";
            result[1] = selRow[0]["Number4"].ToString();
            result[2] = selRow[0]["Number5"].ToString();
            result[3] = mids;
            result[4] = selRow[0]["Number7"].ToString();
            return result;
        }
        #endregion
    }

}

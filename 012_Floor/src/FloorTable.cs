using System.Windows.Forms;
using Wb_bangzhu;

using Tool;
using System.Drawing;

namespace Floor
{
    public class FloorTable
    {
        DataGridView dgv = null ;
        public void NewBanCyvatixBiao( DataGridView dgv )
        {
            this.dgv = dgv ;

            // Row numbers are drawn only through this handler; each call adds one more
            // subscription.
            this.dgv.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);

            // The title, width and comm arrays are paired by index and must all be the same
            // length; the last title becomes the check-box column.
            string[] title = { "1、序列号" , 
                                 "2、Tag名称" , 
                                 "3、数据类型" , 
                                 "4、其他软元件名称" , 
                                 "5、PLC软元件地址" , 
                                 "6、数据长度" , 
                                 "7、输出格式" , 
                                 "8、低位在前" , 
                                 "9、低位在后" , 
                                 "10、小数点后几位" , 
                                 "11、间接地址" , 
                                 "12、乘数A" , 
                                 "13、加数B" , 
                                 "14、增删"
                             } ;


            int[] width = { 80 , 60, 40 , 40 , 45 , 40 , 40 , 45 , 40 , 75 , 75 , 40 , 40 , 40  } ;

            string[] comm = { "Xtable_001" , "SNo" , "SGJA" , "SGJB" , "SGJNAME" , "SGJDZ" , "SGJLEN" , "SGJFMT" , "SGJDWFIRST" , "SGJXSWS" , "SGJJJDZ" , "SGBS" , "SGJJS" , "SGJSC" } ; 

            NewTable(dgv,title,width, comm);

        }
        public void NewBanFuCyvatixBiao( DataGridView dgv )
        {
            this.dgv = dgv ;

            this.dgv.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);

            string[] title = { "1、序列号" , 
                                 "2、Tag名称" , 
                                 "3、数据类型" , 
                                 "4、输出格式" , 
                                 "5、PLC软元件地址" , 
                                 "6、PLC软元件地址类型" , 
                                 "7、是否修改" , 
                                 "8、上传周期" , 
                                 "9、数据长度" , 
                                 "10、增删"
                             } ;

            int[] width = { 60, 60, 40 , 80 , 60 , 60 , 45 , 45 , 40 , 40 } ;

            // The first key pairs with the serial-number title, so every later key lines up one
            // title further on.
            string[] comm = {"Xbangfujin_006","SNo" , "SGJA" , "SGJB" , "SGJDZ" , "SGJDZLX" , "SGJSF" , "SGJCYZJ" , "SGJLEN" , "SGJSC" } ;

            NewTable(dgv, title, width, comm);
        }
        void NewTable(DataGridView dgv, string[] s1, int[] s2,string[] s3)
        {
            DataGridViewTextBoxColumn dgvCol;
            // The last entry of the three arrays is left for the check-box column, so this loop
            // builds every column but the last one.
            for (int i = 0; i < s1.Length - 1; i++)
            {
                dgvCol = new DataGridViewTextBoxColumn();
                dgvCol.Name = s3[i];
                dgvCol.HeaderText = s1[i];
                dgv.Columns.Add(dgvCol);
                // Columns[i] matches the column just added only while the grid starts with no
                // columns.
                dgv.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                dgv.Columns[i].Width = s2[i];
            }
            DataGridViewCheckBoxColumn checkCol = new DataGridViewCheckBoxColumn();
            checkCol.HeaderText = s1[s1.Length - 1];
            checkCol.Width = s2[s1.Length - 1];
            // Inserting at s1.Length - 1 puts the check box after the text columns, as the last
            // column; with 14 titles that is index 13.
            dgv.Columns.Insert(s1.Length - 1, checkCol);

            dgv.ColumnHeadersDefaultCellStyle.Font = new Font("微软雅黑", 9);
            dgv.DefaultCellStyle.Font = new Font("微软雅黑", 10.5f);
            dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;

        }
        private void dgv_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // The header cell is narrowed by 4 pixels so the right-aligned number does not touch
            // the header's edge.
            Rectangle forRowHeaderRect = new Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, dgv.RowHeadersWidth - 4, e.RowBounds.Height);
            // Row indexes start at 0, so the first row shows 1.
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), new Font("微软雅黑", 10), forRowHeaderRect, dgv.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
        }
    }
}

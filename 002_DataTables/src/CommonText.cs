/*
 * Exports the detail grid to an .xls workbook with one picture per row. The visible columns are
 * copied into a temporary grid, in lmpl order when lmpl has more than 10 names. ExcelHelp's
 * DataGridViewToExcel fills the sheet from that grid. Each row's bitmap from Export_Image.lujing
 * is then anchored in the "Number2" cell. The workbook is saved under StartupPath\gjxl\xm, and its
 * folder is opened.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Publics;

namespace DataTables
{
    /// <summary>
    /// 常用文字：设置目录下 常用文字.txt 中的文字(一行一条)，双击或按插入写到料表当前单元格的文字后面
    /// </summary>
    public class CommonText : Form
    {
        public GlobalSetup g_setup;
        DataGridView dgv;
        ListBox list = new ListBox { Location = new Point(12, 12), Size = new Size(276, 200) };
        TextBox tex = new TextBox { Location = new Point(12, 218), Width = 276 };
        string path = EssInfo.dqszPath + "常用文字.txt";

        public CommonText(DataGridView dgv)
        {
            this.dgv = dgv;
            Text = "常用文字";
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            ClientSize = new Size(300, 280);
            // A missing file leaves the list empty; Save creates the file on the first add or
            // delete.
            if (File.Exists(path)) list.Items.AddRange(File.ReadAllLines(path));
            Button add = new Button { Text = "添加", Location = new Point(50, 248) };
            Button del = new Button { Text = "删除", Location = new Point(130, 248) };
            Button ins = new Button { Text = "插入", Location = new Point(210, 248) };
            // Empty text is ignored, but duplicate phrases are accepted; each change rewrites the
            // whole file.
            add.Click += (s, e) => { if (tex.Text != "") { list.Items.Add(tex.Text); tex.Text = ""; Save(); } };
            del.Click += (s, e) => { if (list.SelectedIndex >= 0) { list.Items.RemoveAt(list.SelectedIndex); Save(); } };
            ins.Click += new EventHandler(ins_Click);
            list.DoubleClick += new EventHandler(ins_Click);
            Controls.AddRange(new Control[] { list, tex, add, del, ins });
        }

        private void Save()
        {
            File.WriteAllLines(path, list.Items.Cast<string>());
        }

        private void ins_Click(object sender, EventArgs e)
        {
            if (list.SelectedItem == null || dgv.CurrentCell == null) return;
            // A null cell value concatenates as an empty string, so an empty cell receives just
            // the phrase.
            dgv.CurrentCell.Value = dgv.CurrentCell.Value + (string)list.SelectedItem;
            // The edit is begun and ended at once so the grid goes through its normal edit-end
            // handling for the new value.
            if (dgv.BeginEdit(false)) dgv.EndEdit();
        }
    }
}

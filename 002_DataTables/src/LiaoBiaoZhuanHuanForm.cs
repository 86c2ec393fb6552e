/*
 * Moves material-table (.lb) files from the conversion folder into the component library. The
 * constructor lists each file that deserializes to a LiaoBiao in an editable grid, prefilled from
 * its stored name. The convert button writes each row to gjbPath + project\layer\component.lb and
 * deletes the source. gjbPath is joined straight to the project name, so the caller must set it,
 * with a trailing backslash, before the button is used.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using DataTables;
using Publics;

namespace UI
{
    /// <summary>
    /// 料表转换：把 料表转换文件 文件夹中的料表(.lb)按其 项目->功能层->构件 名称(可改)放入构件库
    /// 构件库(gjbPath)\项目\功能层\构件.lb，同名的加“-复制”，放入后删去原文件
    /// </summary>
    public class LiaoBiaoZhuanHuanForm : Form
    {
        DataGridView grid = new DataGridView { Dock = DockStyle.Top, Height = 260, AllowUserToAddRows = false, RowHeadersVisible = false };
        string src = Application.StartupPath + @"\料表转换文件\";
        /// <summary>构件库，主窗口给出它的 gjbPath</summary>
        public string gjbPath;
        Methods met = new Methods();

        public LiaoBiaoZhuanHuanForm()
        {
            Text = "料表转换";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(520, 300);
            foreach (string c in new[] { "文件", "项目", "功能层", "构件" }) grid.Columns.Add(c, c);
            grid.Columns[0].ReadOnly = true;
            foreach (string f in Directory.GetFiles(src, "*.lb"))
            {
                LiaoBiao lb = met.BinaryDeserialize(f) as LiaoBiao;
                // Files that do not deserialize to a LiaoBiao never enter the grid, so they are
                // never moved.
                if (lb == null) continue;
                // Only a name with exactly three "->" parts fills project, layer and component.
                // Any other name leaves project and layer blank and uses the file name as the
                // component; for example, name "A->B" in file "x.lb" gives "", "", "x".
                string[] n = (lb.name + "").Split(new[] { "->" }, StringSplitOptions.None);
                grid.Rows.Add(Path.GetFileName(f), n.Length == 3 ? n[0] : "", n.Length == 3 ? n[1] : "", n.Length == 3 ? n[2] : Path.GetFileNameWithoutExtension(f));
            }
            Button ok = new Button { Text = "转换", Location = new Point(350, 268) };
            Button cancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Location = new Point(435, 268) };
            ok.Click += new EventHandler(ok_Click);
            Controls.AddRange(new Control[] { grid, ok, cancel });
            CancelButton = cancel;
        }

        private void ok_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow r in grid.Rows)
            {
                // Every row is checked before any file is touched, so one blank cell stops the
                // whole conversion.
                if (r.Cells[1].Value + "" == "" || r.Cells[2].Value + "" == "" || r.Cells[3].Value + "" == "")
                {
                    MessageBox.Show("请填写项目、功能层和构件的名称。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
            }
            foreach (DataGridViewRow r in grid.Rows)
            {
                string xm = r.Cells[1].Value + "", lc = r.Cells[2].Value + "", gj = r.Cells[3].Value + "";
                string dir = gjbPath + xm + @"\" + lc + @"\";
                Directory.CreateDirectory(dir);
                while (File.Exists(dir + gj + ".lb")) gj += "-复制";
                LiaoBiao lb = (LiaoBiao)met.BinaryDeserialize(src + r.Cells[0].Value);
                // The stored name is rewritten to the final three parts, including any added
                // suffix, so it matches the file's new location.
                lb.name = xm + "->" + lc + "->" + gj;
                met.BinarySerialize(dir + gj + ".lb", lb);
                // The source is deleted only after the serialize call has returned.
                File.Delete(src + r.Cells[0].Value);
            }
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}

/*
 * Keeps a three-level tree view in step with a folder library under gjbPath: level-0 nodes are
 * folders directly under it, level-1 nodes are their subfolders, and level-2 nodes are the .lb
 * files inside those subfolders, shown without the extension. Node text is the only link to disk,
 * so renaming, adding, pasting and deleting rebuild each path by joining ancestor node texts or
 * the sel_, cop_ and pas_ fields onto gjbPath. The sel_ and open_ fields are shared state, and
 * label1 shows the three open_ names joined by 》. ExpandNode uses the open_ names to expand and
 * re-select the open item after ShowTreeView, GetSelectedNode or RefreshTreeView rebuild the tree.
 * XiangMuTongJi and LouCengTongJi deserialize .lb files and merge the doc.WeightStatistics results
 * into one DataTable.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Xml;

namespace UI
{
    public partial class MainForm : Form
    {
        /// <summary>
        /// 右键菜单：重命名树形菜单节点
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void treeView1_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            // Label is null when the edit ends without a new label, for example after Escape, so
            // nothing is renamed on disk.
            if (e.Label != null)
            {
                if (e.Label.Length > 0)
                {
                    // These nine characters are not allowed in Windows file names, and the label
                    // becomes a folder or file name.
                    if (e.Label.IndexOfAny(new char[] { '\\', '/', ':', '*', '?', '"', '>', '<', '|' }) == -1)
                    {
                        // Ends the edit and keeps the new text before the disk rename runs; the
                        // branches below can still set CancelEdit to put the old text back.
                        e.Node.EndEdit(false);

                        string path, oldLiaoBiaoFile, newLiaoBiaoFile;
                        // Level 0 renames a folder directly under gjbPath. The source path is
                        // built from oldName, so oldName must still hold the text from before the
                        // edit.
                        if (e.Node.Level == 0)//修改构件库的名称
                        {
                            path = gjbPath + e.Label;

                            // Directory.Move throws if the target already exists, so that case is
                            // checked first and handled as a duplicate.
                            if (!Directory.Exists(path))
                            {
                                Directory.Move(gjbPath + oldName, path);

                                // label1 and open_ are rewritten only when the renamed folder is
                                // the open one, so the header and later ExpandNode calls use the
                                // new name.
                                if (sel_xm == open_xm)
                                {
                                    open_xm = e.Label;
                                    label1.Text = e.Label + "》" + open_lc + "》" + open_gj;
                                }
                            }
                            else
                            {
                                MessageBox.Show("项目已经存在", "！");
                                // Cancelling puts the old text back, so the node still matches the
                                // folder that was not moved.
                                e.CancelEdit = true;
                            }
                        }
                        else if (e.Node.Level == 1)
                        {
                            // A level-1 folder sits under its parent's folder, so the path is
                            // gjbPath, then the parent text, then the new label.
                            path = gjbPath + e.Node.Parent.Text + @"\" + e.Label;

                            if (!Directory.Exists(path))
                            {
                                Directory.Move(gjbPath + e.Node.Parent.Text + @"\" + oldName, path);

                                if (sel_xm == open_xm && sel_lc == open_lc)
                                {
                                    open_lc = e.Label;
                                    label1.Text = open_xm + "》" + e.Label + "》" + open_gj;
                                }
                            }
                            else
                            {
                                MessageBox.Show("层名与已有层名重复", "！");
                                e.CancelEdit = true;
                            }
                        }
                        else if (e.Node.Level == 2)
                        {
                            // Level 2 maps to a file: for a parent chain A and B and the new label
                            // X, the target is gjbPath + A\B\X.lb.
                            oldLiaoBiaoFile = gjbPath + e.Node.Parent.Parent.Text + @"\" + e.Node.Parent.Text + @"\" + oldName + ".lb";
                            newLiaoBiaoFile = gjbPath + e.Node.Parent.Parent.Text + @"\" + e.Node.Parent.Text + @"\" + e.Label + ".lb";
                            // File.Move also throws on an existing destination, so a clash is
                            // reported rather than thrown.
                            if (!File.Exists(newLiaoBiaoFile))
                            {
                                File.Move(oldLiaoBiaoFile, newLiaoBiaoFile);

                                // All three sel_ names must equal the open_ ones, because a
                                // component with the same name can exist in another layer.
                                if (sel_xm == open_xm && sel_lc == open_lc && sel_gj == open_gj)
                                {
                                    open_gj = e.Label;
                                    label1.Text = open_xm + "》" + open_lc + "》" + e.Label;
                                }
                            }
                            else
                            {
                                MessageBox.Show("构件名与已有构件名重复", "！");
                                e.CancelEdit = true;
                            }
                        }
                    }
                    else
                    {
                        // The label is refused, and BeginEdit reopens the editor on the same node
                        // so the user can type again.
                        e.CancelEdit = true;
                        MessageBox.Show("文件名不合法", "！");
                        e.Node.BeginEdit();
                    }
                }
                else
                {
                    e.CancelEdit = true;
                    MessageBox.Show("文件名不合法", "！");
                    e.Node.BeginEdit();
                }
            }
        }

        /// <summary>
        /// 添加项目,新建按钮
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void AddXiangMu()
        {
            // The first free number is chosen: if 项目1 and 项目2 already exist, the loop stops at i =
            // 3.
            string path = "";
            int i = 0;//递增项目编号
            do
            {
                i += 1;
                path = gjbPath + "项目" + i.ToString();
            }
            while (Directory.Exists(path));

            // Image indexes pair up by level across this file: 0 and 1 for level 0, 2 and 3 for
            // level 1, 4 and 5 for level 2.
            TreeNode newNode = new TreeNode();
            newNode.Text = "项目" + i.ToString();
            newNode.Name = newNode.Text;
            newNode.ImageIndex = 0;
            newNode.SelectedImageIndex = 1;
            treeView1.Nodes.Add(newNode);

            // The folder is created after the node is added, under the same name, so tree and disk
            // agree.
            Directory.CreateDirectory(path);

            // The new item becomes the level-0 selection, and the lower two levels are cleared
            // because nothing is chosen under it yet.
            sel_xm = newNode.Text;
            sel_lc = "";
            sel_gj = "";
        }

        /// <summary>
        /// 添加区域(层)新建按钮,目录中添加一个文件夹
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void AddLouCeng()
        {
            string path = string.Empty;
            int i = 0;//递增层编号
            do
            {
                i += 1;
                // The folder goes under sel_xm, while the node below goes under the selected
                // node's level-0 ancestor, so both are expected to name the same item.
                path = gjbPath + sel_xm + @"\层" + i;
            }
            while (Directory.Exists(path));

            TreeNode newNode = new TreeNode();
            newNode.Text = "层" + i;
            newNode.Name = newNode.Text;
            newNode.ImageIndex = 2;
            newNode.SelectedImageIndex = 3;
            // Whichever level is selected, the new node is attached to the level-0 ancestor,
            // reached by walking up zero, one or two parents. A selected node is required.
            if (treeView1.SelectedNode.Level == 0)
            {
                treeView1.SelectedNode.Nodes.Add(newNode);
            }
            else if (treeView1.SelectedNode.Level == 1)
            {
                treeView1.SelectedNode.Parent.Nodes.Add(newNode);
            }
            else if (treeView1.SelectedNode.Level == 2)
            {
                treeView1.SelectedNode.Parent.Parent.Nodes.Add(newNode);
            }

            Directory.CreateDirectory(path);

            // The new level-1 item becomes the selection, and the level-2 selection is cleared.
            sel_lc = newNode.Text;
            sel_gj = "";
        }
        /// <summary>
        /// 添加构件新建按钮
        /// 添加文件到目录中
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void AddGouJian()
        {
            // A level-2 item needs a level-1 folder to live in, so nothing happens while a level-0
            // node is selected.
            if (treeView1.SelectedNode.Level == 0) return;
            // button_Save.Enabled serves as the unsaved-changes flag for the grid that is about to
            // be reused.
            if (button_Save.Enabled)
            {
                DialogResult dr = MessageBox.Show(label1.Text + "已修改，是否保存", "！", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                if (dr == DialogResult.Yes)
                {
                    SaveDataGridView(dataGridView1, "");
                }
                // The flag is cleared for both answers, so choosing No discards the edits.
                button_Save.Enabled = false;
            }

            string path = string.Empty;
            int i = 0;//递增构件编号
            // Same search as above on .lb files inside sel_xm\sel_lc: with 构件1.lb present, the new
            // name is 构件2.
            do
            {
                i += 1;
                path = gjbPath + sel_xm + @"\" + sel_lc + @"\构件" + i + ".lb";
            }
            while (File.Exists(path));

            TreeNode newNode = new TreeNode();
            newNode.Text = "构件" + i;
            newNode.Name = newNode.Text;
            newNode.ImageIndex = 4;
            newNode.SelectedImageIndex = 5;
            // At level 1 the new node becomes a child of the selection; at level 2 it becomes a
            // sibling.
            if (treeView1.SelectedNode.Level == 1)
            {
                treeView1.SelectedNode.Nodes.Add(newNode);
            }
            else if (treeView1.SelectedNode.Level == 2)
            {
                treeView1.SelectedNode.Parent.Nodes.Add(newNode);
            }
            // The new item also becomes the open one, so label1 and ExpandNode point at it.
            sel_gj = newNode.Text;
            open_xm = sel_xm;
            open_lc = sel_lc;
            open_gj = sel_gj;
            label1.Text = open_xm + "》" + open_lc + "》" + open_gj;

            ExpandNode();//显示编辑节点

            // When dgv has no columns yet, detailTable.NewTable builds them; otherwise only
            // dataGridView1's rows are cleared, leaving an empty table.
            if (dgv.ColumnCount == 0)
                detailTable.NewTable(dgv, 16);
            else
                dataGridView1.Rows.Clear();
            // No file is created directly here; the .lb file is left to SaveDataGridView, called
            // on the empty grid.
            SaveDataGridView(dataGridView1, "");
            button_Save.Enabled = false;
        }
        /// <summary>
        /// 粘贴按钮
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Paste()
        {
            string destDir;//目的文件夹或文件
            TreeNode newNode;//节点
            string[] LouCengFolderNames, LiaoBiaoFileNames;//下级目录文件名
            TreeNode LouCengNode, LiaoBiaoFileNode;//新建节点
            int LouCengNameIndex, LouCengFilesNum, LiaoBiaoNameIndex;//层索引、层名分隔符位置、料表索引
            string LouCengName, LiaoBiaoFileName;//层的名字、料表名字
            int LiaoBiaoFileNum;//料表名分隔符位置
            string srcFile, dstFile;//原始构件文件，目的构件文件
            // Which fields are empty picks the case: both cop_lc and cop_gj empty copies a whole
            // level-0 folder, cop_lc alone copies a level-1 folder, and cop_gj copies one .lb
            // file.
            if (cop_lc == "" && cop_gj == "")//复制项目
            {
                // A level-0 copy always lands at the root under the source name plus 复制, whatever
                // node is selected.
                destDir = gjbPath + cop_xm + "-复制";
                met.CopyDirectory(gjbPath + cop_xm, destDir, "");
                newNode = new TreeNode();
                newNode.Text = cop_xm + "-复制";
                newNode.Name = newNode.Text;
                newNode.ImageIndex = 0;
                newNode.SelectedImageIndex = 1;
                treeView1.Nodes.Add(newNode);
                // The subtree is rebuilt by listing the copied folder on disk, so the nodes match
                // what CopyDirectory actually wrote.
                LouCengFolderNames = Directory.GetDirectories(destDir);
                for (LouCengNameIndex = 0; LouCengNameIndex < LouCengFolderNames.Length; LouCengNameIndex++)
                {
                    LouCengNode = new TreeNode();
                    // Slashes are turned into backslashes first, so the last separator can be
                    // found: for ...\A\层1 the text after it is 层1.
                    LouCengFilesNum = LouCengFolderNames[LouCengNameIndex].Replace('/', '\\').LastIndexOf(@"\");
                    LouCengName = LouCengFolderNames[LouCengNameIndex].Substring(LouCengFilesNum + 1);
                    LouCengNode.Text = LouCengName;
                    LouCengNode.Name = LouCengName;
                    LouCengNode.ImageIndex = 2;
                    LouCengNode.SelectedImageIndex = 3;
                    // The level-1 nodes go under the last root node, where Nodes.Add placed
                    // newNode.
                    treeView1.Nodes[treeView1.Nodes.Count - 1].Nodes.Add(LouCengNode);
                    LiaoBiaoFileNames = Directory.GetFiles(destDir + @"\" + LouCengName, "*.lb");
                    for (LiaoBiaoNameIndex = 0; LiaoBiaoNameIndex < LiaoBiaoFileNames.Length; LiaoBiaoNameIndex++)
                    {
                        LiaoBiaoFileNode = new TreeNode();
                        LiaoBiaoFileNum = LiaoBiaoFileNames[LiaoBiaoNameIndex].Replace('/', '\\').LastIndexOf(@"\");
                        LiaoBiaoFileName = LiaoBiaoFileNames[LiaoBiaoNameIndex].Substring(LiaoBiaoFileNum + 1);
                        // Dropping the last three characters removes .lb: 构件2.lb has 6 characters
                        // and becomes 构件2.
                        LiaoBiaoFileNode.Text = LiaoBiaoFileName.Substring(0, LiaoBiaoFileName.Length - 3);
                        LiaoBiaoFileNode.Name = LiaoBiaoFileNode.Text;
                        LiaoBiaoFileNode.ImageIndex = 4;
                        LiaoBiaoFileNode.SelectedImageIndex = 5;
                        LouCengNode.Nodes.Add(LiaoBiaoFileNode);
                    }
                }
            }
            else if (cop_lc != "" && cop_gj == "")//复制层,粘贴到项目下
            {
                newNode = new TreeNode();
                newNode.Text = cop_lc + "-复制";
                newNode.Name = newNode.Text;
                newNode.ImageIndex = 2;
                newNode.SelectedImageIndex = 3;
                // The target level-0 item is the selected node at level 0, or its parent at level
                // 1; pas_xm records it for the folder path below.
                if (treeView1.SelectedNode.Level == 0)
                {
                    pas_xm = treeView1.SelectedNode.Text;
                    treeView1.SelectedNode.Nodes.Add(newNode);//粘贴到项目下
                }
                else if (treeView1.SelectedNode.Level == 1)
                {
                    pas_xm = treeView1.SelectedNode.Parent.Text;
                    treeView1.SelectedNode.Parent.Nodes.Add(newNode);//粘贴到项目下
                }
                // The copy keeps the source folder name plus 复制 but goes under pas_xm, so a layer
                // can be pasted into another level-0 item.
                destDir = gjbPath + pas_xm + @"\" + cop_lc + "-复制";
                met.CopyDirectory(gjbPath + cop_xm + @"\" + cop_lc, destDir, "");
                // Only .lb files become child nodes; any other files copied along do not appear in
                // the tree.
                LiaoBiaoFileNames = Directory.GetFiles(destDir, "*.lb");
                for (LiaoBiaoNameIndex = 0; LiaoBiaoNameIndex < LiaoBiaoFileNames.Length; LiaoBiaoNameIndex++)
                {
                    LiaoBiaoFileNode = new TreeNode();
                    LiaoBiaoFileNum = LiaoBiaoFileNames[LiaoBiaoNameIndex].Replace('/', '\\').LastIndexOf(@"\");
                    LiaoBiaoFileName = LiaoBiaoFileNames[LiaoBiaoNameIndex].Substring(LiaoBiaoFileNum + 1);
                    LiaoBiaoFileNode.Text = LiaoBiaoFileName.Substring(0, LiaoBiaoFileName.Length - 3);
                    LiaoBiaoFileNode.Name = LiaoBiaoFileNode.Text;
                    LiaoBiaoFileNode.ImageIndex = 4;
                    LiaoBiaoFileNode.SelectedImageIndex = 5;
                    newNode.Nodes.Add(LiaoBiaoFileNode);
                }
            }
            else if (cop_gj != "")//复制构件，粘贴到层下
            {
                newNode = new TreeNode();
                newNode.Text = cop_gj + "-复制";
                newNode.Name = newNode.Text;
                newNode.ImageIndex = 4;
                newNode.SelectedImageIndex = 5;
                // With a level-2 node selected, the copy goes next to it; otherwise the selection
                // is taken as a level-1 node, and its parent gives pas_xm.
                if (treeView1.SelectedNode.Level == 2)
                {
                    pas_xm = treeView1.SelectedNode.Parent.Parent.Text;
                    pas_lc = treeView1.SelectedNode.Parent.Text;
                    treeView1.SelectedNode.Parent.Nodes.Add(newNode);
                }
                else
                {
                    pas_xm = treeView1.SelectedNode.Parent.Text;
                    pas_lc = treeView1.SelectedNode.Text;
                    treeView1.SelectedNode.Nodes.Add(newNode);
                }
                srcFile = gjbPath + cop_xm + @"\" + cop_lc + @"\" + cop_gj + ".lb";
                // The destination name is the source name plus 复制, whatever folder it lands in.
                dstFile = gjbPath + pas_xm + @"\" + pas_lc + @"\" + cop_gj + "-复制.lb";
                // File.Copy without the overwrite flag throws if dstFile already exists.
                File.Copy(srcFile, dstFile);
            }
        }
        /// <summary>
        /// 删除按钮
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Delete()
        {
            // Deletion is permanent: folders are removed recursively, and nothing happens unless
            // OK is chosen.
            DialogResult dr = MessageBox.Show("您确定要删除" + treeView1.SelectedNode.Text + "？操作不可恢复！", "选择提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk);
            if (dr == DialogResult.OK)
            {
                if (treeView1.SelectedNode.Level == 0)//项目
                {
                    Directory.Delete(gjbPath + treeView1.SelectedNode.Text, true);//删除目录
                    // If the deleted level-0 folder is the one stored in t_setup.Open_xm, that
                    // setting is cleared.
                    if (treeView1.SelectedNode.Text == t_setup.Open_xm)//删除的目录等于已经打开的目录
                    {
                        t_setup.Open_xm = ""; //更新配置
                    }
                }
                else if (treeView1.SelectedNode.Level == 1)//层
                {
                    string path = treeView1.SelectedNode.Parent.Text;
                    Directory.Delete(gjbPath + path + @"\" + treeView1.SelectedNode.Text, true);
                    // Opens_lc is cleared only when both the parent and the layer match the stored
                    // open pair.
                    if (path == t_setup.Open_xm && treeView1.SelectedNode.Text == t_setup.Opens_lc)//删除的目录等于已经打开的目录
                    {
                        t_setup.Opens_lc = "";//更新配置
                    }
                }
                else if (treeView1.SelectedNode.Level == 2)//构件
                {
                    // Level 2 deletes a single file, grandparent\parent\text.lb, and leaves
                    // t_setup alone.
                    string path = gjbPath + treeView1.SelectedNode.Parent.Parent.Text + @"\" + treeView1.SelectedNode.Parent.Text;
                    File.Delete(path + @"\" + treeView1.SelectedNode.Text + ".lb");
                }
                // The grid is cleared and the node removed last, because every branch above still
                // reads SelectedNode and its parents.
                dataGridView1.Rows.Clear();
                treeView1.SelectedNode.Remove();
            }
        }

        #region 图纸
        /// <summary>
        /// 按层统计项目重量
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private DataTable XiangMuTongJi(string path)
        {
            DataTable dtTemp = new DataTable();
            string[] folderName = Directory.GetDirectories(path);
            for (int i = 0; i < folderName.Length; i++)
            {
                // Each subfolder of path is one group, and all of its .lb files are merged into dt
                // before weighing.
                string[] files = Directory.GetFiles(folderName[i], "*.lb");
                DataTable dt = new DataTable();
                int j;
                for (j = 0; j < files.Length; j++)
                {
                    // The shared liaobiao field is overwritten for each file and ends up holding
                    // the last one read.
                    liaobiao = (DataTables.LiaoBiao)met.BinaryDeserialize(files[j]);
                    // While dt has no rows, each table replaces it outright via Copy, schema
                    // included, so an empty file does not fix the columns. Once rows exist, later
                    // tables are appended with ImportRow.
                    if (dt.Rows.Count == 0)
                    {
                        dt = liaobiao.dataTable.Copy();
                    }
                    else
                    {
                        foreach (DataRow newRow in liaobiao.dataTable.Rows)
                        {
                            dt.ImportRow(newRow);
                        }
                    }
                }
                // The folder's last path segment becomes the label passed to WeightStatistics.
                int lastIndex = folderName[i].Replace('/', '\\').LastIndexOf(@"\");
                string louceng = folderName[i].Substring(lastIndex + 1);
                DataTable dt2 = doc.WeightStatistics(louceng, dt);
                // The per-folder results are merged by the same rule, and a path with no
                // subfolders returns an empty table.
                if (dtTemp.Rows.Count == 0)
                {
                    dtTemp = dt2.Copy();
                }
                else
                {
                    foreach (DataRow newRow in dt2.Rows)
                    {
                        dtTemp.ImportRow(newRow);
                    }
                }
            }
            return dtTemp;
        }

        /// <summary>
        /// 按构件统计层重量
        /// </summary>
        /// <param name="path"></param>
        /// <param name="louceng"></param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private DataTable LouCengTongJi(string path, string louceng)
        {
            DataTable dtTemp = new DataTable();
            string[] files = Directory.GetFiles(path, "*.lb");
            for (int i = 0; i < files.Length; i++)
            {
                int lastIndex = files[i].Replace('/', '\\').LastIndexOf(@"\");
                // The label is louceng, a dash, then the file name without .lb: for ...\层1\构件2.lb,
                // lastIndex points at the final backslash, the substring takes length minus
                // lastIndex minus 4 = 3 characters, and the result is 层1-构件2.
                string gjbh = louceng + "-" + files[i].Substring(lastIndex + 1, files[i].Length - lastIndex - 4);
                liaobiao = (DataTables.LiaoBiao)met.BinaryDeserialize(files[i]);
                // Unlike XiangMuTongJi, each file is weighed on its own, so the result has one
                // group per .lb file.
                DataTable dt = doc.WeightStatistics(gjbh, liaobiao.dataTable);
                if (dtTemp.Rows.Count == 0)
                {
                    dtTemp = dt.Copy();
                }
                else
                {
                    foreach (DataRow newRow in dt.Rows)
                    {
                        dtTemp.ImportRow(newRow);
                    }
                }
            }
            return dtTemp;
        }

        /// <summary>
        /// 封面
        /// </summary>
        /// <param name="dt"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ToCover(DataTable dt)
        {
            // doc receives the current settings before it fills dataGridView3.
            doc.t_setup = t_setup;
            doc.ToCover(dt, dataGridView3);
            textBox_bh.Text = textBox_ldbh.Text;
            // label1.Text has to have at least three 》-separated parts, as the add and rename
            // methods write it, or the index reads fail.
            string[] fName = label1.Text.Split('》');
            textBox_xm.Text = fName[0];
            textBox_bw.Text = fName[1] + "-" + fName[2];
            textBox_bz.Text = t_setup.Lb_fmbz;
            // The date line is filled only when the box is empty, so a user edit survives. In the
            // format string, / and : become the current culture's separators, and characters that
            // are not format specifiers pass through unchanged.
            if (textBox_rq.Text == "") textBox_rq.Text = "焊接日期" + DateTime.Now.ToString("MM.dd		    日报表时间 yyyy/MM/dd HH:mm:ss");
        }
        #endregion

        /// <summary>
        /// 汇总料表统计
        /// </summary>
        /// <param name="dt"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ToStatisticalTable(DataTable dt)
        {
            // Shown before binding: Mono makes no columns for a grid on a tab not yet shown, and the headings would stay the names.
            tabControl1.SelectedTab = 统计表;
            doc.t_setup = t_setup;
            doc.ToStatisticalTable(dt, dataGridView4);
            // SumData runs after doc has filled dataGridView4.
            SumData();
        }

        /// <summary>
        /// Opens LiaoBiaoZhuanHuanForm modally if the 料表转换文件 folder under the startup path holds
        /// any .lb file, then deletes that folder's xml file. Directory.GetFiles throws when the
        /// folder is missing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LiaoBiaoWenJianZhuanHuan()
        {
            string[] fileNames = Directory.GetFiles(Application.StartupPath + @"\料表转换文件");
            foreach (string fileName in fileNames)
            {
                // The EndsWith check is case-sensitive.
                if (fileName.EndsWith(".lb"))
                {
                    LiaoBiaoZhuanHuanForm liaoBiaoZhuanHuanForm = new LiaoBiaoZhuanHuanForm();
                    liaoBiaoZhuanHuanForm.gjbPath = gjbPath;
                    liaoBiaoZhuanHuanForm.ShowDialog();
                    if (File.Exists(Application.StartupPath + @"\料表转换文件\料表转换文件.xml"))
                    {
                        File.Delete(Application.StartupPath + @"\料表转换文件\料表转换文件.xml");
                    }
                    // The break means the dialog opens at most once, however many .lb files are
                    // present.
                    break;
                }
            }
        }
        /// <summary>
        /// 显示构件库
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ShowTreeView()
        {
            string tempPath = Application.StartupPath + @"\料表转换文件\料表转换文件.xml";
            if (File.Exists(tempPath))
            {
                XmlDocument xml = new XmlDocument();
                // With no resolver, Load fetches no external DTDs or entities.
                xml.XmlResolver = null;
                xml.Load(tempPath);
                int ChildNodesCount = xml.DocumentElement.ChildNodes.Count;
                // An xml file whose root has no children is deleted, so the folder listing below
                // is used instead.
                if (ChildNodesCount == 0)
                {
                    File.Delete(tempPath);
                }
            }
            // While the xml file exists, the whole tree comes from ReadXmlToTreeView rather than
            // from the disk.
            if (File.Exists(tempPath))
            {
                treeView1.Nodes.Clear();
                ReadXmlToTreeView(treeView1);
            }
            else
            {
                // Only level-0 nodes are made here; GetSelectedNode later fills in the levels
                // below for one item.
                string[] subFolders = Directory.GetDirectories(gjbPath);
                treeView1.Nodes.Clear();
                TreeNode NewNode;
                for (int i = 0; i < subFolders.Length; i++)
                {
                    int XiangMuNum = subFolders[i].Replace('/', '\\').LastIndexOf(@"\");
                    string XiangMuName = subFolders[i].Substring(XiangMuNum + 1);
                    NewNode = new TreeNode();
                    NewNode.Text = XiangMuName;
                    NewNode.Name = NewNode.Text;
                    NewNode.ImageIndex = 0;
                    NewNode.SelectedImageIndex = 1;
                    treeView1.Nodes.Add(NewNode);
                }
                NewNode = null;
            }
        }
        /// <summary>
        /// 获取选中的节点
        /// </summary>
        /// <param name="open_xm">项目的名称</param>
        /// <param name="open_lc">项目下的层名称</param>
        /// <param name="open_gj">层下的构件名称</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void GetSelectedNode(string open_xm, string open_lc, string open_gj)
        {
            // Children are added without clearing first, so this expects a tree that ShowTreeView
            // has just rebuilt.
            for (int i = 0; i < treeView1.Nodes.Count; i++)
            {
                if (treeView1.Nodes[i].Text == open_xm)
                {
                    // Only the parameter open_xm is used to pick the item, and the whole subtree
                    // is read from its folder on disk.
                    string[] LouCengFolders = Directory.GetDirectories(gjbPath + open_xm);
                    for (int j = 0; j < LouCengFolders.Length; j++)
                    {
                        TreeNode LouCengNode = new TreeNode();
                        int LouCengNum = LouCengFolders[j].Replace('/', '\\').LastIndexOf(@"\");
                        string LouCengName = LouCengFolders[j].Substring(LouCengNum + 1);
                        LouCengNode.Text = LouCengName;
                        LouCengNode.Name = LouCengName;
                        LouCengNode.ImageIndex = 2;
                        LouCengNode.SelectedImageIndex = 3;
                        treeView1.Nodes[i].Nodes.Add(LouCengNode);
                        string[] LiaoBiaoFiles = Directory.GetFiles(gjbPath + open_xm + @"\" + LouCengName, "*.lb");
                        for (int k = 0; k < LiaoBiaoFiles.Length; k++)
                        {
                            TreeNode LiaoBiaoFileNode = new TreeNode();
                            int LiaoBiaoNameNum = LiaoBiaoFiles[k].Replace('/', '\\').LastIndexOf(@"\");
                            string LiaoBiaoName = LiaoBiaoFiles[k].Substring(LiaoBiaoNameNum + 1);
                            LiaoBiaoFileNode.Text = LiaoBiaoName.Substring(0, LiaoBiaoName.Length - 3);
                            LiaoBiaoFileNode.Name = LiaoBiaoFileNode.Text;
                            LiaoBiaoFileNode.ImageIndex = 4;
                            LiaoBiaoFileNode.SelectedImageIndex = 5;
                            LouCengNode.Nodes.Add(LiaoBiaoFileNode);
                        }
                    }
                }
            }
            // ExpandNode reads the fields open_xm, open_lc and open_gj, not this method's
            // parameters.
            ExpandNode();
        }
        /// <summary>
        /// Rebuilds the tree and reopens the item stored in t_setup. ExpandNode, reached on either
        /// path, reads the open_ fields, so they need to be current by the end.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RefreshTreeView()
        {
            ShowTreeView();
            OpenTable(t_setup.Open_xm, t_setup.Opens_lc, t_setup.Opens_gj);
            // When the xml file exists, the tree already came from it, so only ExpandNode runs and
            // nothing is re-read from disk.
            if (!File.Exists(Application.StartupPath + @"\料表转换文件\料表转换文件.xml"))
            {
                GetSelectedNode(t_setup.Open_xm, t_setup.Opens_lc, t_setup.Opens_gj);
            }
            else
            {
                ExpandNode();
            }
        }
        /// <summary>
        /// Finds the open item by matching texts level by level, expands the matched level-1 node
        /// with everything under it, and selects the level-2 node if all three names match.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExpandNode()
        {
            // The indexes start at -1, so nothing is selected when any level fails to match.
            int xmindex = -1, lcindex = -1, gjindex = -1;
            for (int i = 0; i < treeView1.Nodes.Count; i++)
            {
                if (treeView1.Nodes[i].Text == open_xm)
                {
                    xmindex = i;
                    for (int j = 0; j < treeView1.Nodes[xmindex].GetNodeCount(false); j++)
                    {
                        if (treeView1.Nodes[xmindex].Nodes[j].Text == open_lc)
                        {
                            // The level-1 node is expanded as soon as it matches, even if no
                            // level-2 name matches afterwards.
                            treeView1.Nodes[xmindex].Nodes[j].ExpandAll();
                            lcindex = j;
                            for (int k = 0; k < treeView1.Nodes[xmindex].Nodes[j].GetNodeCount(true); k++)
                            {
                                if (treeView1.Nodes[xmindex].Nodes[j].Nodes[k].Text == open_gj)
                                {
                                    gjindex = k;
                                    break;
                                }
                            }
                            break;
                        }
                    }
                    break;
                }
            }
            // Only a full three-level match changes SelectedNode; otherwise the current selection
            // stays.
            if (gjindex > -1)
                treeView1.SelectedNode = treeView1.Nodes[xmindex].Nodes[lcindex].Nodes[gjindex];
        }
    }
}

/*
 * Loads and saves a rebar list between binary files and dataGridView1, and keeps the template tree
 * treeView1 in step with dq_tree.xml and the DianQiTemple folder. OpenTable reads
 * gjbPath\xm\lc\gj.lb into the grid, restores the Number8 tags and scroll position, writes a .bak
 * copy and copies the list's settings into t_setup. SaveDataGridView prunes blank rows and writes
 * the grid back, either over the .lb file or as a timestamped copy. ReadXmlToTreeView builds path
 * strings of the form "\xm", "\xm\lc" and "\xm\lc\gj" from both the XML (GetXmlAll/GetXml) and the
 * folders (GetDirsAll/GetDirs/GetFiles). CheckXmlAndDir and CheckXml reconcile the two lists and
 * rewrite the XML, and XmlNodeToTreeNode then builds the tree from it. Dragging a tree node onto a
 * sibling reorders it and saves the tree through SaveTreeViewToXml and TreeNodeToXml.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using System.Windows;
using System.IO;
using System.Xml;
using System.Runtime.CompilerServices;

using Publics;
using DataTables;

namespace UI
{
    public partial class MainForm : Form
    {
        /// <summary>
        /// 读取料表
        /// </summary>
        /// <param name="open_xm"></param>
        /// <param name="open_lc"></param>
        /// <param name="open_gj"></param>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void OpenTable(string open_xm, string open_lc, string open_gj)
        {

            try
            {
                // The path has no extension: ".lb" is the data file and ".bak" its backup sibling.
                // gjbPath is joined without a separator, so it must already end with one.
                string path_open = gjbPath + open_xm + "\\" + open_lc + "\\" + open_gj;
                // A missing file returns silently, leaving the grid, label and current names as
                // they were.
                if (!File.Exists(path_open + ".lb")) return;

                // this.liaobiao is replaced before any check, so it holds the new object even when
                // the early return below leaves the old grid on screen.
                this.liaobiao = (LiaoBiao)met.BinaryDeserialize(path_open + ".lb");
                // A non-empty wtbb stops the load. SaveDataGridView fills wtbb from tsxx, so a
                // list saved with a pending message is never shown in the grid; its backup is
                // deleted and only the message appears.
                if (this.liaobiao.wtbb != null && this.liaobiao.wtbb != "")
                {
                    if (File.Exists(path_open + ".bak"))
                    {
                        File.Delete(path_open + ".bak");
                    }
                    MessageBox.Show(liaobiao.wtbb);
                    return;

                }
                DataTable table = liaobiao.dataTable;
                DataGridView dgv = dataGridView1;
                // On the first open the grid has no columns, so detailTable.NewTable creates 16 of
                // them. Otherwise old rows are cleared only when a data row exists besides the
                // trailing new row, which every loop in this file skips with RowCount - 1.
                if (dgv.ColumnCount == 0)
                {
                    detailTable.NewTable(dgv, 16);

                }
                else if (dgv.RowCount > 1)
                {
                    dgv.Rows.Clear();
                }
                if (table != null && table.Rows.Count > 0)
                {
                    // The handler is detached while cells are filled so that each assignment does
                    // not fire dataGridView1_CellValueChanged. It is attached again after the
                    // fill.
                    this.dataGridView1.CellValueChanged -= new DataGridViewCellEventHandler(dataGridView1_CellValueChanged);
                    for (int i = 0; i < table.Rows.Count; i++)
                    {
                        // Each row has its own try block, so a failing row shows its message and
                        // loading goes on with the next row.
                        try
                        {
                            dgv.Rows.Add();
                            // Number8 holds ';'-separated values, and the first one sets the row
                            // height with a floor of 30. For example, "45;..." gives a height of
                            // 45, while "20" gives 30.
                            if (!string.IsNullOrEmpty(table.Rows[i]["Number8"].ToString()))
                            {
                                string[] hs = table.Rows[i]["Number8"].ToString().Split(';');
                                dgv.Rows[i].Height = Math.Max(met.IsNumeric(hs[0]), 30);
                            }
                            for (int j = 0; j < table.Columns.Count; j++)
                            {
                                // Cells are copied by column position, so the saved table's column
                                // order must match the grid's columns.
                                dgv[j, i].Value = table.Rows[i][j].ToString();
                            }
                        }
                        catch (Exception ee)
                        {
                            MessageBox.Show(ee.Message);
                        }
                    }
                    // Restores the top visible row saved in pm_row, clamped to the last row index.
                    // For example, with pm_row 50 and 20 rows, the grid scrolls to row 19.
                    dgv.FirstDisplayedScrollingRowIndex = Math.Min(liaobiao.pm_row, dgv.RowCount - 1);
                    // hasT maps a row index to the Tag of that row's Number8 cell, as built by
                    // SaveDataGridView. Keys that are not valid row indexes are dropped by the
                    // empty catch.
                    Hashtable hasT = liaobiao.hasT;
                    if (hasT != null)
                    {
                        foreach (DictionaryEntry en in hasT)
                        {
                            try
                            {
                                object row_index = en.Key;
                                dgv["Number8", (int)row_index].Tag = en.Value;
                            }
                            catch
                            {

                            }
                        }
                    }
                    //生成备份文件
                    if (File.Exists(path_open + ".bak"))
                    {
                        File.Delete(path_open + ".bak");
                    }
                    // File.Copy does not overwrite, which is why the old .bak is deleted first.
                    // The backup is refreshed only when the loaded table has rows.
                    File.Copy(path_open + ".lb", path_open + ".bak");

                }
                // The handler is attached whether or not any rows were loaded.
                this.dataGridView1.CellValueChanged += new DataGridViewCellEventHandler(dataGridView1_CellValueChanged);

                // The three names are joined with '》'. Other handlers split label1.Text on that
                // character to get them back, so this format must stay.
                this.label1.Text = open_xm + "》" + open_lc + "》" + open_gj;
                textBox_ldbh.Text = liaobiao.number;
                // The list's own settings replace the ones in t_setup. The names are remembered
                // both in t_setup and in the fields that SaveDataGridView later uses to build its
                // paths.
                t_setup.Kzdj = liaobiao.kzdj;
                t_setup.Tqd = liaobiao.tqd;
                t_setup.Mgcs = liaobiao.mgcs;
                t_setup.Lb_fmbz = liaobiao.fmbz;
                t_setup.Open_xm = open_xm;
                t_setup.Opens_lc = open_lc;
                t_setup.Opens_gj = open_gj;
                this.open_xm = open_xm;
                this.open_lc = open_lc;
                this.open_gj = open_gj;
            }
            catch (Exception ex)
            {
                // On any exception the message is shown, and whatever state was already assigned
                // stays as it is.
                MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

            }

        }

        /// <summary>
        /// 保存料表
        /// </summary>
        /// <param name="dgv"></param>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void SaveDataGridView(DataGridView dgv, String bc_bf = "")
        {
            // Nothing is saved until the grid has columns and an item is open. open_gj stays empty
            // until OpenTable succeeds.
            if (dgv == null || dgv.ColumnCount == 0 || open_gj == "") return;
            try
            {
                // Walks backward from the last data row to row 1, so RemoveAt does not shift rows
                // that have not been visited yet. Row 0 is never removed. A row is dropped only
                // when Number3, Number10 and Number1 are all null or empty.
                for (int i = dgv.RowCount - 2; i > 0; i--)
                {
                    if (dgv["Number3", i].Value == null || dgv["Number3", i].Value.ToString() == "")
                    {
                        if (dgv["Number10", i].Value == null || dgv["Number10", i].Value.ToString() == "")
                        {
                            if (dgv["Number1", i].Value == null || dgv["Number1", i].Value.ToString() == "")
                            {
                                dgv.Rows.RemoveAt(i);
                            }
                        }
                    }
                }
                // A fresh LiaoBiao replaces the field, so any member not set below is saved with
                // its default value.
                liaobiao = new LiaoBiao();
                liaobiao.dataTable = met.DataGridViewToDataTable(dgv);
                // The top visible row is saved so that OpenTable can scroll back to it.
                liaobiao.pm_row = dgv.FirstDisplayedScrollingRowIndex;
                liaobiao.name = open_xm + "->" + open_lc + "->" + open_gj;
                liaobiao.number = textBox_ldbh.Text;
                liaobiao.kzdj = t_setup.Kzdj;
                liaobiao.tqd = t_setup.Tqd;
                liaobiao.mgcs = t_setup.Mgcs;
                liaobiao.fmbz = t_setup.Lb_fmbz;
                // If tsxx is non-empty, the next OpenTable of this file will show tsxx and refuse
                // to load the grid.
                liaobiao.wtbb = tsxx;
                // This is filled after pruning, so the row indexes used as keys match the rows of
                // the table saved above.
                Hashtable hasT = new Hashtable();
                
                //Number8列(隐藏)的Tag做母项使用
                for (int i = 0; i < dgv.RowCount - 1; i++)
                {
                    if (dgv["Number8", i].Tag != null)
                    {
                        hasT.Add(i, dgv["Number8", i].Tag);
                    }
                }
                liaobiao.hasT = hasT;
                // An empty mode is the normal save. It overwrites the .lb file and writes t_setup,
                // with the current names, to t.dat under EssInfo.dqszPath.
                if (bc_bf == "")
                {
                    met.BinarySerialize(gjbPath + open_xm + "\\" + open_lc + "\\" + open_gj + ".lb", liaobiao);

                    t_setup.Open_xm = open_xm;
                    t_setup.Opens_lc = open_lc;
                    t_setup.Opens_gj = open_gj;
                    met.BinarySerialize(EssInfo.dqszPath + "t.dat", t_setup);
                }
                else
                {
                    // Any other mode writes a copy under StartupPath\Liaobiao\xm\lc, named with
                    // the item and the current time. It has an ".xml" suffix but is written by the
                    // same met.BinarySerialize call as the .lb file.
                    string liaobiaoBak = Application.StartupPath + "\\Liaobiao\\" + open_xm + "\\" + open_lc;
                    if (!Directory.Exists(liaobiaoBak))
                    {
                        Directory.CreateDirectory(liaobiaoBak);
                    }
                    string liaobiaoBakName = liaobiaoBak + "\\" + open_gj + DateTime.Now.ToString("yyyyMMdd_hhmmss") + ".xml";
                    met.BinarySerialize(liaobiaoBakName, liaobiao);
                    // Only the "otherSave" mode confirms the copy to the user.
                    if (bc_bf == "otherSave")MessageBox.Show(open_gj + ".xml", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }

            }
            catch (Exception ex)
            {
                // The minute's backup (timer1_Tick) stays silent, as its own catch is.
                if (bc_bf != E_Json.Bak_file) MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }
        /// <summary>
        /// 树状菜单2
        /// </summary>
        /// <param name="treeView2"></param>
        /// <param name="dgv"></param>
        ///       
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void ShowTreeView2(TreeView treeView2, DataGridView dgv)
        {
            // The node Name is set to the grid row index, which treeView2_NodeMouseClick parses to
            // scroll the grid.
            this.treeView2 = treeView2;
            this.treeView2.NodeMouseClick += new TreeNodeMouseClickEventHandler(treeView2_NodeMouseClick);
            treeView2.Nodes.Clear();
            // Adds one top-level node for each data row whose column 0 is not empty, with that
            // text as the label.
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if ((string)dgv[0, i].Value != "")
                {
                    TreeNode treeNode = new TreeNode();
                    treeNode.Text = (string)dgv[0, i].Value;
                    treeNode.Name = i.ToString();
                    treeView2.Nodes.Add(treeNode);
                }
            }
        }
        /// <summary>
        /// 打印索引
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        private void 打印索引_Click(object sender, EventArgs e)
        {
            // Collects the column-0 text of each row, with spaces removed, and its 1-based row
            // number. The preview runs only when there are at least two entries.
            List<string> lis_line = new List<string>();
            List<int> lis_line_Num = new List<int>();
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if (!string.IsNullOrEmpty((string)dgv[0, i].Value))
                {
                    lis_line.Add(dgv[0, i].Value.ToString().Replace(" ", ""));
                    lis_line_Num.Add(i + 1);
                }
            }
            if (lis_line.Count > 1)
            {
                Print_Index pi = new Print_Index();
                pi.PrintPriview(label1.Text, lis_line, lis_line_Num);
            }

        }
        /// <summary>
        /// 树菜单定位
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        void treeView2_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            // The node Name is the row index set by ShowTreeView2. Nodes with an empty Name are
            // ignored.
            string n = e.Node.Name;
            if (!string.IsNullOrEmpty(n))
            {
                dataGridView1.FirstDisplayedScrollingRowIndex = int.Parse(n);
            }
        }

        /// <summary>
        /// 模板管理器
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// 
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        private void treeView1_ItemDrag(object sender, ItemDragEventArgs e)
        {
            // Only left-button drags start a move, and the TreeNode itself is the drag payload.
            if (e.Button == MouseButtons.Left)
                DoDragDrop(e.Item, DragDropEffects.Move);
        }

        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        private void treeView1_DragEnter(object sender, DragEventArgs e)
        {
            // The drop is accepted only when the payload is a TreeNode, matched by its type name.
            if (e.Data.GetDataPresent("System.Windows.Forms.TreeNode"))
            {
                e.Effect = DragDropEffects.Move;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }

        /// <summary>
        /// Handles a drop only onto a sibling of the dragged node (the same Parent, which is null
        /// for roots). Drops elsewhere or on empty space do nothing.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        private void treeView1_DragDrop(object sender, DragEventArgs e)
        {
            //被拖放的TreeNode
            TreeNode tn = (TreeNode)e.Data.GetData("System.Windows.Forms.TreeNode");
            Point tmpPoint = ((TreeView)sender).PointToClient(new Point(e.X, e.Y));
            TreeNode dropNode = this.treeView1.GetNodeAt(tmpPoint);
            // A clone is inserted before the original is removed, so the node's subtree survives
            // the move.
            TreeNode tnClone = (TreeNode)tn.Clone();
            if (dropNode != null &&
            dropNode.Parent == tn.Parent)
            {
                // The clone goes in before the target. For example, dragging index 3 onto index 1
                // puts it at 1. Dragging index 1 onto index 3 inserts it at 3, and once the
                // original is removed it ends up at 2, just before the target.
                if (tn.Level == 0)
                {
                    this.treeView1.Nodes.Insert(dropNode.Index, tnClone);
                }
                else
                {
                    dropNode.Parent.Nodes.Insert(dropNode.Index, tnClone);
                }
                treeView1.SelectedNode = tnClone;
                tn.Remove();

                // The XML is rewritten after every reorder, so the new order persists.
                SaveTreeViewToXml(this.treeView1);
            }
        }


        /// <summary>
        /// 将TreeView保存到XML文件
        /// </summary>
        /// <param name="treeView1"></param>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void SaveTreeViewToXml(TreeView treeView1)
        {
            // The whole document is rebuilt from the tree under a <TreeNodes/> root with a UTF-8
            // declaration.
            string xmlPath = Application.StartupPath + "\\DianQiTemple\\dq_tree.xml";//xml文件的路径
            XmlDocument xmlDoc = new XmlDocument();
            xmlDoc.LoadXml("<TreeNodes />");
            XmlNode root = xmlDoc.DocumentElement;
            xmlDoc.InsertBefore(xmlDoc.CreateXmlDeclaration("1.0", "utf-8", null), root);//为xml文件添加声明
            int rootNodeCount = treeView1.Nodes.Count;
            // An empty tree deletes dq_tree.xml instead of saving an empty document.
            if (rootNodeCount > 0)
            {
                 TreeNodeToXml(treeView1.Nodes, root);
                 xmlDoc.Save(xmlPath);
            }
            else
            {
                if (File.Exists(xmlPath))
                {
                    File.Delete(xmlPath);
                }
            }

        }
        /// <summary>
        /// 函数递归调用，将所有的TreeNode的文本保存到XmlDocument对象中
        /// </summary>
        /// <param name="treeNodes">树节点集合</param>
        /// <param name="xmlNode">xmlNode</param>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void TreeNodeToXml(TreeNodeCollection treeNodes, XmlNode xmlNode)
        {
            // Each tree node becomes a "TreeNodes" element whose only attribute, key, holds its
            // encoded text. The recursion mirrors the tree depth, and the readers take the text
            // back from Attributes[0].
            XmlDocument xmlDoc = xmlNode.OwnerDocument;
            foreach (TreeNode treeNode in treeNodes)
            {
                string key = treeNode.Text.ToString();
                key = EncodeString(key);
                XmlNode newXmlNode = xmlDoc.CreateNode(XmlNodeType.Element, "TreeNodes", "");
                XmlAttribute xmllt = xmlDoc.CreateAttribute("key");
                xmllt.Value = key;
                newXmlNode.Attributes.Append(xmllt);
                xmlNode.AppendChild(newXmlNode);
                if (treeNode.Nodes.Count > 0)
                {
                    TreeNodeToXml(treeNode.Nodes, newXmlNode);
                }
            }
        }

        /// <summary>
        /// 读取xml--->treeview
        /// </summary>
        /// <param name="treeView1"></param>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void ReadXmlToTreeView(TreeView treeView1)
        {

            // Both path lists are built first, then CheckXmlAndDir reconciles them against the
            // loaded document and saves it. The tree is built from that modified document and
            // appended to whatever treeView1 already holds.
            List<string> li_dq_xml = GetXmlAll();
            List<string> lis_dq_dir = GetDirsAll();
            XmlDocument xmlDoc = new XmlDocument();
            xmlDoc.Load(Application.StartupPath + "\\DianQiTemple\\dq_tree.xml");
           CheckXmlAndDir(ref li_dq_xml,ref lis_dq_dir,ref xmlDoc);
           XmlNodeToTreeNode(xmlDoc.DocumentElement, treeView1.Nodes, -1);
        }

        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void CheckXmlAndDir(ref List<string> lis_xml, ref List<string> lis_dir, ref XmlDocument xmlDoc)
        {
            //去掉共同项
            for (int i = 0; i < lis_xml.Count; i++)
            {
                for (int j = 0; j < lis_dir.Count; j++)
                {
                    if (lis_xml[i] == lis_dir[j])
                    {
                        // i-- with break makes the outer loop look at the element that moved into
                        // index i.
                        lis_xml.RemoveAt(i);
                        i--;
                        lis_dir.RemoveAt(j);
                        j--;
                        break;
                    }
                }

            }
            string str_xm = "";
            string str_lc = "";
            // These hold the child indexes of the current xm and lc elements. CheckXml fills them
            // and uses them to locate parents when it removes nodes.
            int i_xm = -1;
            int i_lc = -1;
            CheckXml(ref lis_xml, ref lis_dir, ref xmlDoc, xmlDoc.DocumentElement, -1, ref str_xm, ref str_lc,ref i_xm,ref i_lc);
            // The file is saved even if nothing changed.
            xmlDoc.Save(Application.StartupPath + "\\DianQiTemple\\dq_tree.xml");
        }

        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void CheckXml(ref List<string> lis_xml, ref List<string> lis_dir, ref XmlDocument xmlDoc, XmlNode documentElement, int level, ref string xm, ref string lc,ref int i_xm,ref int i_lc)
        {
            // Recursion stops once there is nothing left to remove or add.
            if (lis_xml.Count == 0 && lis_dir.Count == 0) return;
            level++;
            // At the top level, disk entries of the form "\name", whose only backslash is at index
            // 0, become new root elements keyed by the name.
            if (level == 0)
            {
                for (int j = 0; j < lis_dir.Count; j++)
                {
                    if (lis_dir[j].LastIndexOf("\\") == 0)
                    {
                        XmlNode newXmlNode = xmlDoc.CreateNode(XmlNodeType.Element, "TreeNodes", "");
                        XmlAttribute xmllt = xmlDoc.CreateAttribute("key");
                        xmllt.Value = lis_dir[j].Substring(1);
                        newXmlNode.Attributes.Append(xmllt);
                        documentElement.AppendChild(newXmlNode);
                        lis_dir.RemoveAt(j);
                        j--;
                    }
                }
            }
            string str = "";
            for (int i = 0; i < documentElement.ChildNodes.Count; i++)
            {
                XmlNode documentElement1 = documentElement.ChildNodes[i];
                // Text is taken as Value, else the first attribute, else the element name. This is
                // the same rule as GetXml and XmlNodeToTreeNode, so the paths compare equal.
                string dt = documentElement1.Value != null ? documentElement1.Value : documentElement1.Attributes != null && documentElement1.Attributes.Count > 0 ? documentElement1.Attributes[0].Value : documentElement1.Name;
                
                // Builds the path of this element from the ancestors' names kept in xm and lc. For
                // example, root child 2 "A" with child 0 "B" gives "\A\B", with i_xm = 2 and i_lc
                // = 0.
                if (level == 0)
                {
                    xm = dt;
                    i_xm = i;
                    str = "\\" + xm;
                }
                else if (level == 1)
                {
                    lc = dt;
                    i_lc = i;
                    str = "\\" + xm + "\\" + lc;
                }
                else if (level == 2)
                {
                    str = "\\" + xm + "\\" + lc + "\\" + dt;
                }

                // A path that exists only in the XML is removed from its parent, found through
                // i_xm and i_lc. i-- keeps the loop on the next sibling, which has shifted into
                // index i.
                for (int j = 0; j < lis_xml.Count; j++)
                {
                    if (str == lis_xml[j])
                    {
                        lis_xml.RemoveAt(j);
                        try
                        {
                            if (level == 0)
                            {
                                xmlDoc.DocumentElement.RemoveChild(documentElement1);
                            }
                            else if (level == 1)
                            {
                                xmlDoc.DocumentElement.ChildNodes[i_xm].RemoveChild(documentElement1);
                            }
                            else if(level==2)
                            {
                                xmlDoc.DocumentElement.ChildNodes[i_xm].ChildNodes[i_lc].RemoveChild(documentElement1);
                            }
                            i--;
                        }
                        catch
                        {
                        }
                        break;
                    }

                }

                // Disk entries whose parent path equals this element's path are appended as its
                // children. For example, "\A\B\C" splits into dir "\A\B" and dir1 "C". An empty
                // dir means a top-level entry and goes under the root.
                for (int j = 0; j < lis_dir.Count; j++)
                {
                    string dir = lis_dir[j].Substring(0, lis_dir[j].LastIndexOf("\\"));
                    string dir1 = lis_dir[j].Substring(lis_dir[j].LastIndexOf("\\") + 1);
                    if (dir == "" || str == dir)
                    {
                        lis_dir.RemoveAt(j);
                        XmlNode newXmlNode = xmlDoc.CreateNode(XmlNodeType.Element, "TreeNodes", "");
                        XmlAttribute xmllt = xmlDoc.CreateAttribute("key");
                        xmllt.Value = dir1;
                        newXmlNode.Attributes.Append(xmllt);
                        if (dir == "")
                            xmlDoc.DocumentElement.AppendChild(newXmlNode);
                        else
                            documentElement1.AppendChild(newXmlNode);
                        j--;
                    }
                }

                // Recurses into this element, and CheckXml raises the level itself. Both lists and
                // the xm/lc names are shared by ref across the whole walk.
                CheckXml(ref lis_xml, ref lis_dir, ref xmlDoc, documentElement1, level, ref xm, ref lc,ref i_xm,ref i_lc);
            }
        }

        /// <summary>
        /// xmlnode ---> TreeNode
        /// TreeView添加节点
        /// </summary>
        /// <param name="documentElement"></param>
        /// <param name="nodes"></param>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void XmlNodeToTreeNode(XmlNode documentElement, TreeNodeCollection nodes, int level)
        {
            // Levels 0, 1 and 2 get the image pairs 0/1, 2/3 and 4/5. Deeper nodes keep the
            // default images.
            level++;
            foreach (XmlNode node in documentElement.ChildNodes)
            {
                string dt = node.Value != null ? node.Value : node.Attributes != null && node.Attributes.Count > 0 ? node.Attributes[0].Value : node.Name;
                TreeNode tn = new TreeNode(dt);

                // Every element written by this file is named "TreeNodes", so tn.Name carries no
                // identity.
                tn.Name = node.Name;
                tn.ToolTipText = dt;
                if (level == 0 )
                {
                    tn.ImageIndex = 0;
                    tn.SelectedImageIndex = 1;
                }
                else if (level == 1 )
                {
                    tn.ImageIndex = 2;
                    tn.SelectedImageIndex = 3;
                }
                else if(level==2)
                {
                    tn.ImageIndex = 4;
                    tn.SelectedImageIndex = 5;
                }
                nodes.Add(tn);
                XmlNodeToTreeNode(node, tn.Nodes, level);
            }
        }

        /// <summary>
        /// 字符替换（防止转义）
        /// </summary>
        /// <param name="strData"></param>
        /// <returns></returns>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public static String EncodeString(String strData)
        {
            // A null input returns "". Otherwise four character replacements are applied in order.
            if (strData == null) return "";
            strData = strData.Replace(("\x2"), ("\x2b"));
            strData = strData.Replace(("\x26"), ("\x2e"));
            strData = strData.Replace(("\x3e"), ("\x3e"));
            strData = strData.Replace(("\x3c"), ("\x3c"));
              return strData;
        }

        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public List<string> GetDirsAll()
        {
            // Top-level folders under DianQiTemple are xm, their subfolders are lc, and the .xdq
            // files inside each lc folder are the leaves.
            DirectoryInfo TheFolder = new DirectoryInfo(Application.StartupPath + "\\DianQiTemple");
            DirectoryInfo[] NextFolder = TheFolder.GetDirectories();
            List<string> li_dir = new List<string>();
            string xm = "";
            string lc = "";
            GetDirs(ref li_dir, NextFolder, -1, ref xm, ref lc);
            return li_dir;
        }

        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void GetDirs(ref List<string> lis, DirectoryInfo[] dirs, int level, ref string xm, ref string lc)
        {
            level++;
            string dt = "";
            for (int i = 0; i < dirs.Length; i++)
            {
                DirectoryInfo folderinfo = dirs[i];
                // Level 0 adds "\xm" and recurses. Level 1 adds "\xm\lc" and lists its .xdq files
                // but does not recurse, so deeper folders are never read.
                if (level == 0)
                {
                    xm = folderinfo.Name;
                    dt = "\\" + xm;
                    lis.Add(dt);
                    GetDirs(ref lis, dirs[i].GetDirectories(), level, ref xm, ref lc);
                }
                else if (level == 1)
                {
                    lc = folderinfo.Name;
                    dt = "\\" + xm + "\\" + lc;
                    lis.Add(dt);
                    GetFiles(ref lis, folderinfo.GetFiles("*.xdq"), ref xm, ref lc);
                }

            }
        }

        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void GetFiles(ref List<string> lis, FileInfo[] files, ref string xm, ref string lc)
        {
            string dt = "";
            for (int i = 0; i < files.Length; i++)
            {
                // Every occurrence of the extension text in the name is removed. For example,
                // "KL1.xdq" becomes "\xm\lc\KL1".
                dt = "\\" + xm + "\\" + lc + "\\" + files[i].Name.Replace(files[i].Extension, "").ToString();
                lis.Add(dt);
            }

        }

        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public List<string> GetXmlAll()
        {
            // Produces the XML-side paths in document order, in the same format as GetDirsAll, for
            // CheckXmlAndDir to compare.
            XmlDocument xmlDoc = new XmlDocument();
            xmlDoc.Load(Application.StartupPath + "\\DianQiTemple\\dq_tree.xml");
            List<string> li_xml = new List<string>();
            string xm = "";
            string lc = "";
            GetXml(ref li_xml, xmlDoc.DocumentElement, -1, ref xm, ref lc);
            return li_xml;
        }

        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        public void GetXml(ref List<string> lis,XmlNode documentElement, int level,ref string xm,ref string lc)
        {
            level++;
            string str = "";
            foreach (XmlNode documentElement1 in documentElement.ChildNodes)
            {
                // xm and lc are shared by ref, so child calls see the current ancestors' names.
                string dt = documentElement1.Value != null ? documentElement1.Value : documentElement1.Attributes != null && documentElement1.Attributes.Count > 0 ? documentElement1.Attributes[0].Value : documentElement1.Name;
                if (level == 0)
                {
                    xm = dt;
                    str = "\\" + xm;
                }
                else if (level == 1)
                {
                    lc = dt;
                    str = "\\" + xm + "\\" + lc;
                }
                else if (level == 2)
                {
                    string gj = dt;
                    str = "\\" + xm + "\\" + lc + "\\" + gj;
                }
                lis.Add(str);
                GetXml(ref lis,documentElement1, level, ref xm, ref lc);
            }
        }
    }
}

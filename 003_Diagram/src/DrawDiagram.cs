/*
 * Lets the user draw a small sketch on a 540 by 270 pixel canvas, browse and search a sketch
 * library shown as thumbnails, and write a chosen or drawn sketch into a row of a host
 * DataGridView. Shapes can be lines, rectangles, circles, arcs, numbered labels and input texts.
 * All shapes live in formShapes: canvas mouse events either feed the active creation tool or move,
 * reshape and edit existing shapes, and FormPaint redraws everything through a double buffer.
 * GetShapes flattens the shapes into strings stored in units of three pixels, and SetShapes and
 * SetCadShapes rebuild them from such strings or from geometry picked in CAD. The library is a
 * serialized table in a .dat file plus one .jtk file per added sketch, merged into dt by
 * huoqujiantushuju.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Publics;
using System.IO;
using DataTables;
using System.Text.RegularExpressions;
using Excel;
using System.Collections;
using Wb_bangzhu;

namespace Diagram
{
    // 派生自 System.Windows.Forms.Form，用来承载控件
    public class DrawDiagram : System.Windows.Forms.Form
    {
        /// <summary>
        /// Every shape in the sketch, in drawing order. Later entries are painted on top and are
        /// hit-tested first. Creation tools receive this form through their form field.
        /// </summary>
        public List<ShapeBase> formShapes = new List<ShapeBase>();

        /// <summary>
        /// Grid step in pixels used to snap the pointer in pictureBox3_MouseMove; t_fix9 switches
        /// it between 3 and 9. Because it is static, the value is shared by every open DrawDiagram.
        /// </summary>
        public static int roundCo = 3;

        // 工具栏按钮点击之后的相应
        private CreateBase createTool;  // 指向一个图元的指针
        /// <summary>
        /// Set by FormPaint and SetShapes. It is reused for text measurement in GetShapes and
        /// SetShapes and for hit tests, so one of those two must have run before GetShapes is
        /// called.
        /// </summary>
        private Graphics g;

        /// <summary>
        /// Last pointer position. MouseMove moves shapes by the difference from it.
        /// </summary>
        private System.Drawing.Point prePoint;
        /// <summary>
        /// Centre of the grabbed handle, taken as the handle rectangle's corner plus 4 in each
        /// direction.
        /// </summary>
        private System.Drawing.Point snapPoint;

        /// <summary>
        /// textNum is the label count found by the last FormPaint and is handed to a new label
        /// tool. EditNo is the index of the input whose text the overlay box is editing, or -1 for
        /// none.
        /// </summary>
        int textNum, EditNo = -1;

        /// <summary>
        /// True while the thumbnail panel is shown, so height changes use the tall form size
        /// (height times 3 plus 407) instead of the short one (plus 105).
        /// </summary>
        private bool fullForm = false;
        /// <summary>
        /// While set, CAD import keeps the chosen height and the height box is disabled.
        /// </summary>
        private bool fixHeight = false;
        /// <summary>
        /// While set, clicking a thumbnail queues that sketch in list_ToCad for t_Confirm_Click
        /// instead of using it.
        /// </summary>
        private bool ExportCad = false;

        /// <summary>
        /// Borderless box laid over an input text while that text is being edited; it is created in
        /// DrawDiagram_Load.
        /// </summary>
        private System.Windows.Forms.TextBox textBox1;

        /// <summary>
        /// Must be assigned before the form loads, because Load reads its Jtsy page number and
        /// FormClosing writes it back.
        /// </summary>
        public TableSetup t_setup;

        Methods met = new Methods();
        /// <summary>
        /// Library rows that are shown and clicked; a search can narrow them. dt0 holds only the
        /// rows from the .dat file.
        /// </summary>
        DataTable dt;
        /// <summary>
        /// SaveDiagram and label_bh_MouseDown edit dt0 and rewrite the .dat file from it. In a full
        /// listing, dt rows with an index below its row count come from the .dat file.
        /// </summary>
        DataTable dt0;

        DataTable tb1 = new DataTable();

        /// <summary>
        /// Host grid that receives sketches. The parameterless constructor leaves it null, and both
        /// DiagramToDataGridView and t_Confirm_Click use it.
        /// </summary>
        DataGridView dgv;

        /// <summary>
        /// b2 keeps the blank thumbnail background from the designer. Each page is drawn on a fresh
        /// copy of it and stored in b3.
        /// </summary>
        Bitmap b2, b3;

        Pen p = new Pen(Color.Black, 3);

        /// <summary>
        /// tbRow is the number of rows in dt as last loaded or searched; pageCount is tbRow split
        /// into pages of 50.
        /// </summary>
        int tbRow, pageCount;

        /// <summary>
        /// boolRef turns on reference mode, in which a clicked thumbnail loads into the editor.
        /// boolUp makes the next page change reload the library after a save or a delete.
        /// </summary>
        bool boolRef, boolUp = false;

        /// <summary>
        /// Serialized DataTable of the base library under the startup folder; jtDir, the same
        /// folder, also holds one .jtk file per added sketch.
        /// </summary>
        string fileName = Application.StartupPath + @"\整体简图库\整体简图库.dat";

        string jtDir = Application.StartupPath + @"\整体简图库\";

        /// <summary>
        /// Pairs of sketch number and shape string queued for CAD export; t_Confirm_Click draws
        /// them and then empties the list.
        /// </summary>
        List<string[]> list_ToCad = new List<string[]>();

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.CheckBox checkBox2;
        private System.Windows.Forms.Label labelFormula;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox textBoxFormula;
        private System.Windows.Forms.TextBox textBoxRemark;
        private System.Windows.Forms.Label label_bh;
        private System.Windows.Forms.TextBox textBoxNumber;
        private System.Windows.Forms.Button buttonShow;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton t_Line;
        private System.Windows.Forms.ToolStripButton t_Rect;
        private System.Windows.Forms.ToolStripButton t_Circle;
        private System.Windows.Forms.ToolStripButton t_Arc;
        private System.Windows.Forms.ToolStripButton t_Data;
        private System.Windows.Forms.ToolStripButton t_String;
        private System.Windows.Forms.ToolStripButton t_Delete;
        private System.Windows.Forms.PictureBox pictureBox3;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton t_fix9;
        private System.Windows.Forms.ToolStripButton t_fixHeight;
        private System.Windows.Forms.ToolStripComboBox tComboBox_height;
        private System.Windows.Forms.ToolStripButton t_Reference;
        private System.Windows.Forms.ToolStripButton t_Save;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripButton t_New;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.NumericUpDown numericUpDown1;
        private System.Windows.Forms.ToolStripButton t_ExportCad;
        private System.Windows.Forms.ToolStripButton t_CadImport;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripButton t_Confirm;
        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.ToolStripButton t_help;


        /// <summary>
        /// Leaves dgv null, so nothing can be written into a grid from this instance.
        /// </summary>
        public DrawDiagram()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Keeps the grid into which DiagramToDataGridView and t_Confirm_Click insert rows.
        /// </summary>
        public DrawDiagram(DataGridView dataGridView1)
        {
            InitializeComponent();
            dgv = dataGridView1;
        }

        /// <summary>
        /// Positions the form, prepares the blank thumbnail page and the overlay edit box, and
        /// restores the saved library page.
        /// </summary>
        private void DrawDiagram_Load(object sender, EventArgs e)
        {
            int screenWidth = SystemInformation.PrimaryMonitorSize.Width;

            // Top-right corner of the primary screen; t_help_Click places the help window just to
            // the left of this form.
            this.Location = new System.Drawing.Point(screenWidth - this.Width, 0);

            // A copy of the designer's thumbnail background, kept blank as the base for every
            // redrawn page.
            b2 = new Bitmap(pictureBox2.Image);

            textBox1 = new TextBox();
            textBox1.BorderStyle = BorderStyle.None;
            // Size 27 bold is the same font that GetShapes and SetShapes use to measure label and
            // input text, so the box lines up with the drawn text.
            textBox1.Font = new Font("宋体", 27, FontStyle.Bold,
                GraphicsUnit.Point, ((byte)(134)));
            textBox1.Location = new System.Drawing.Point(0, 0 + 121);
            textBox1.Name = "textBox1";
            textBox1.Size = new System.Drawing.Size(100, 42);
            textBox1.TabIndex = 2;
            textBox1.Visible = false;
            // The box is added to panel1 rather than to pictureBox3, so pictureBox3_MouseDown
            // shifts the text rectangle into panel1 coordinates.
            panel1.Controls.Add(textBox1);
            textBox1.BringToFront();

            buttonShow.Image = imageList1.Images[0];

            numericUpDown1.Value = t_setup.Jtsy;
            // Setting Value to 0 when it is already 0 raises no ValueChanged, so the handler is
            // called directly to size the collapsed form.
            if (t_setup.Jtsy == 0) numericUpDown1_ValueChanged(null, null);
            numericUpDown1.MouseWheel += new MouseEventHandler(numericUpDown1_MouseWheel);
        }

        private void DrawDiagram_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Stores the current page in the shared settings so that the next form opens on it.
            t_setup.Jtsy = (int)numericUpDown1.Value;
        }

        /// <summary>
        /// Rebuilds the full library. dt0 is read from the .dat file, and dt becomes a copy of it
        /// plus one row per .jtk file in jtDir. The rows from .jtk files therefore always follow
        /// every dt0 row.
        /// </summary>
        private void huoqujiantushuju()
        {
            dt0 = (DataTable)met.BinaryDeserialize(fileName);

            // dt is a copy, so appended rows and later search filters never change dt0, which
            // SaveDiagram writes back to disk.
            dt = dt0.Copy();

            string[] files = Directory.GetFiles(jtDir);
            foreach (string file in files)
            {
                if (file.EndsWith(".jtk"))
                {
                    // Each .jtk file holds a string array written by t_Save_Click. Its items fill
                    // the columns in order from the first, so the array must not be longer than
                    // the table's column count.
                    string[] inforStrs = (string[])met.BinaryDeserialize(file);

                    DataRow dr = dt.NewRow();
                    for (int i = 0; i < inforStrs.Length; i++)
                    {
                        dr[i] = inforStrs[i];
                    }
                    dt.Rows.Add(dr);
                }
            }
        }

        private void numericUpDown1_MouseWheel(object sender, MouseEventArgs e)
        {
            // Step the page by one per wheel notch, within the box's range, and mark the event
            // handled so the default wheel step is not applied as well.
            if (e.Delta > 0 && numericUpDown1.Value < numericUpDown1.Maximum)
                numericUpDown1.Value++;
            else if (e.Delta < 0 && numericUpDown1.Value > 0)
                numericUpDown1.Value--;
            HandledMouseEventArgs he = e as HandledMouseEventArgs;
            if (he != null)
            {
                he.Handled = true; // 防止原始鼠标滚轮数值的增加或减少
            }
        }

        /// <summary>
        /// Any repaint of the form also redraws the sketch canvas.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            FormPaint();
        }

        /// <summary>
        /// Draws the canvas image and then every shape into an off-screen buffer and copies that
        /// buffer to pictureBox3 in one step. It also renumbers labels: the n-th SText in
        /// formShapes gets num n, and textNum ends as the label count.
        /// </summary>
        public void FormPaint()
        {
            if (this.Height == 0) return;

            g = pictureBox3.CreateGraphics();
            // 创建临时图像（双缓冲）
            BufferedGraphics pictureBoxBufferg = BufferedGraphicsManager.Current.Allocate(g, pictureBox3.ClientRectangle);
            // 通过 BufferedGraphics 来获取 Graphics 对象
            pictureBoxBufferg.Graphics.Clear(this.BackColor);
            // The designer image of pictureBox3 is the background, stretched to the client
            // rectangle.
            pictureBoxBufferg.Graphics.DrawImage(pictureBox3.Image, pictureBox3.ClientRectangle);

            // 图形反锯齿方式
            GraphicsContainer state = g.BeginContainer();
            pictureBoxBufferg.Graphics.SmoothingMode = SmoothingMode.AntiAlias;

            // 从图像列表中取出每一个形状并且画出它
            int iShape = formShapes.Count;
            // The count restarts on every paint, so after deletions the labels close up to 1, 2, 3
            // in list order.
            textNum = 0;

            for (int i = 0; i < iShape; ++i)
            {
                if (formShapes[i] is SText)
                {
                    textNum++;
                    ((SText)formShapes[i]).num = textNum;
                }
                formShapes[i].Draw(pictureBoxBufferg.Graphics);
            }

            g.EndContainer(state);
            // Render copies the finished buffer onto the pictureBox3 Graphics it was allocated
            // for.
            pictureBoxBufferg.Render();

            // 释放双缓冲
            pictureBoxBufferg.Dispose();
        }

        /// <summary>
        /// Flattens formShapes into seven strings: [0] the outline shapes, [1] the '+'-separated
        /// x,y anchors of labels and inputs, [2] their ';'-separated texts in the same order, [4]
        /// the height box value. [3], [5] and [6] stay empty. Coordinates are stored in units of
        /// three pixels by integer division, so pixel (271, 136) is stored as 90,45 and loads back
        /// as (270, 135).
        /// </summary>
        public string[] GetShapes()
        {
            string[] shapes = new string[7] { "", "", "", "", "", "", "" };

            string TempPath = "";
            string wenziname = "";
            string WenziStr = "";
            string dict = "";

            List<Point> dict_input = new List<Point>();
            List<string> dict_input0 = new List<string>();

            // 循环输出形状文件
            for (int i = 0; i < formShapes.Count; ++i)
            {
                // 是文字，则保存文字信息
                if (formShapes[i] is SText)
                {
                    // A separator goes in front of every item except the first, so an empty string
                    // means that nothing has been written yet.
                    if (!TempPath.Equals(""))
                    {
                        TempPath += "+";
                    }
                    if (!wenziname.Equals(""))
                    {
                        wenziname += ";";
                    }

                    Font f = new Font("宋体", 27, FontStyle.Bold);
                    // Text anchors store the horizontal centre of the text: the width is measured
                    // in the drawing font and half of it is added to the left edge. For a left
                    // edge of 150 and a width of 60, (150 + 30) / 3 gives 60.
                    int str_Width = (int)g.MeasureString(((SText)formShapes[i]).str, f).Width;

                    string A = ((formShapes[i].pointList[0].X + str_Width / 2) / 3).ToString();
                    string B = (formShapes[i].pointList[0].Y / 3).ToString();

                    TempPath = TempPath + A + "," + B;

                    // A label without a value stores its first character, a letter that SetShapes
                    // recognizes as a label. A label with a value stores that value, which
                    // SetShapes turns into the next letter.
                    if (((SText)formShapes[i]).value=="") wenziname += ((SText)formShapes[i]).str.Substring(0, 1);
                    else wenziname += ((SText)formShapes[i]).value;
                }
                // 是输入，则保存文字及坐标信息
                else if (formShapes[i] is SInput)
                {
                    if (!WenziStr.Equals(""))
                    {
                        WenziStr += "+";
                    }
                    if (!dict.Equals(""))
                    {
                        dict += ";";
                    }

                    Font f = new Font("宋体", 27, FontStyle.Bold);
                    int str_Width = (int)g.MeasureString(((SInput)formShapes[i]).str, f).Width;

                    int x = (formShapes[i].pointList[0].X + str_Width / 2) / 3;
                    int y = formShapes[i].pointList[0].Y / 3;

                    // Inputs are held back here, to be written after all labels in two groups
                    // formed below.
                    dict_input.Add(new Point(x, y));
                    dict_input0.Add(((SInput)formShapes[i]).str);

                }
                else
                {
                    if (!shapes[0].Equals(""))
                    {
                        shapes[0] = shapes[0] + "+";
                    }

                    // 是矩形
                    if (formShapes[i] is SRectangle)
                    {
                        shapes[0] = shapes[0] + "Rect";
                    }
                    // 是圆
                    else if (formShapes[i] is SCircle)
                    {
                        shapes[0] = shapes[0] + "Circle";
                    }
                    // 是圆弧
                    else if (formShapes[i] is SArc)
                    {
                        int k = ((SArc)formShapes[i]).StartP;
                        // Arc tokens start with one letter for StartP. 87 is the character code of
                        // 'W', so StartP 0 to 3 gives W, X, Y or Z, and SetShapes and
                        // DrawDiagramList subtract 87 again.
                        shapes[0] = shapes[0] + (char)(k + 87);
                    }
                    
                    // Points follow the marker as x,y,x,y with no separator after the marker, e.g.
                    // Rect10,5,40,20 for a rectangle or 0,0,60,0,60,30 for a line.
                    for (int j = 0; j < formShapes[i].pointList.Count; ++j)
                    {
                        string x = (formShapes[i].pointList[j].X / 3).ToString();
                        // 后台数据进行了等分
                        string y = (formShapes[i].pointList[j].Y / 3).ToString();

                        shapes[0] = shapes[0] + x + "," + y;

                        if (!(j == formShapes[i].pointList.Count - 1))
                        {
                            shapes[0] = shapes[0] + ",";
                        }
                    }
                }
            }

            // Inputs are split by the regex below. Text made of exactly three numbers from 1 to
            // 31, each optionally followed by non-digits, such as "12a5b30", goes into the first
            // group. All other inputs follow in their original order.
            List<Point> dict0 = new List<Point>();
            List<string> dict00 = new List<string>();
            List<Point> dict1 = new List<Point>();
            List<string> dict11 = new List<string>();

            for (int i = 0; i < dict_input.Count; i++)
            {
                Regex regx = new Regex("^((0?[1-9]|[1-2]\\d|3[0-1])(\\D*)){3}$");

                if (regx.IsMatch(dict_input0[i]))
                {
                    dict0.Add(dict_input[i]);
                    dict00.Add(dict_input0[i]);
                }
                else
                {
                    dict1.Add(dict_input[i]);
                    dict11.Add(dict_input0[i]);
                }
            }

            // points is a copy of dict0, so the inner loop appends the text of every entry at the
            // same position as dict0[i]; when positions are distinct, that is only its own text.
            Point[] points = new Point[dict0.Count];
            dict0.CopyTo(points);

            for (int i = 0; i < dict0.Count; i++)
            {
                WenziStr = WenziStr + dict0[i].X + "," + dict0[i].Y;

                for (int j = 0; j < points.Length; j++)
                {
                    if (points[j].X == dict0[i].X && points[j].Y == dict0[i].Y)
                    {
                        dict += dict00[j];
                    }
                }

                if (!(i == dict0.Count - 1))
                {
                    dict += ";";
                    WenziStr += "+";
                }

            }

            // A separator is added after the first group whenever that group has items. If the
            // second group is then empty, a trailing '+' and ';' remain, and SetShapes skips the
            // resulting empty anchor.
            if (WenziStr != "")
            {
                dict += ";";
                WenziStr += "+";
            }

            for (int i = 0; i < dict1.Count; i++)
            {
                WenziStr = WenziStr + dict1[i].X + "," + dict1[i].Y;

                dict += dict11[i];

                if (!(i == dict1.Count - 1))
                {
                    dict += ";";
                    WenziStr += "+";
                }

            }
            // Labels come first in both strings, so index i of [1] and index i of [2] always
            // describe the same item; SetShapes pairs them this way.
            if (TempPath != "")
            {
                shapes[1] = TempPath+"+" + WenziStr;
                shapes[2] = wenziname + ";" + dict;
            }
            else
            {
                shapes[1] = WenziStr;
                shapes[2] = dict;
            }

            // tComboBox_height_TextChanged keeps the box at two digits, so this parse succeeds.
            shapes[4] = int.Parse(tComboBox_height.Text).ToString();

            return shapes;
        }

        // 作用是根据传入的字符串，在对象集合里面填充具体的对象。
        public void SetShapes(string[] shapesCo)
        {
            // A non-empty remark in [5] ticks the merge box. Outside reference mode the page is
            // also set to 0, which collapses the thumbnail panel through ValueChanged.
            if (shapesCo[5] != null && shapesCo[5] != "")
            {
                checkBox2.Checked = true;
                if (numericUpDown1.Value > 0 && !boolRef) numericUpDown1.Value = 0;
            }

            // Text is measured below, so g must exist even if no paint has happened yet.
            g = pictureBox3.CreateGraphics();

            // The old shapes are replaced, not merged with the loaded ones.
            formShapes = new List<ShapeBase>();

            string ss = shapesCo[0];

            string[] wholeShapes = ss.Split('+');

            // 下面解析字符串
            for (int i = 0; i < wholeShapes.Length; i++)
            {
                ShapeBase sb = null;

                string[] oneShapeCo = null;

                // A shape token is anything other than a line if it contains one of these marker
                // words or arc letters (StartP 0-3 plus 87); the marker is stripped before the
                // coordinates are split, so the parsing must stay in step with GetShapes.
                if ((wholeShapes[i].Contains("Rect")) || (wholeShapes[i].Contains("Circle")) || (wholeShapes[i].Contains("W"))
                    || (wholeShapes[i].Contains("X")) || (wholeShapes[i].Contains("Y")) || (wholeShapes[i].Contains("Z")))
                {
                    // TrimStart removes any leading run of characters from the set, not a fixed
                    // prefix. For example, "Circle90,45,120,45" becomes "90,45,120,45", and
                    // "Y30,30,60,60" becomes "30,30,60,60".
                    string temp = wholeShapes[i].TrimStart("RectCirlWXYZ".ToCharArray());
                    oneShapeCo = temp.Split(',');
                    if (wholeShapes[i].Contains("Rect"))
                    {
                        sb = new SRectangle();
                    }
                    else if (wholeShapes[i].Contains("Circle"))
                    {
                        sb = new SCircle();
                    }
                    else
                    {
                        sb = new SArc();
                        // Char.Parse gives the first character, which converts to its code: 'Y' is
                        // 89, so StartP becomes 2.
                        int arc = Char.Parse(wholeShapes[i].Substring(0, 1));
                        ((SArc)sb).StartP = arc - 87;
                    }
                }
                else
                {
                    oneShapeCo = wholeShapes[i].Split(',');
                    sb = new SLine();
                }

                sb.pointList = new List<Point>();

                // 循环取得图形的每一个点坐标
                for (int j = 0; j < oneShapeCo.Length / 2; j++)
                {
                    int x = System.Convert.ToInt32(oneShapeCo[j * 2]) * 3;
                    int y = System.Convert.ToInt32(oneShapeCo[j * 2 + 1]) * 3;
                    sb.pointList.Add(new System.Drawing.Point(x, y));
                }
                // 完毕，还原图形
                formShapes.Add(sb);
            }

            // 在图形基础上添加文字
            string fubiaos = shapesCo[1];

            // Anchors come from [1] and texts from [2]. They are paired by index up to the shorter
            // list, and empty anchors are skipped.
            string[] fubiao = fubiaos.Split('+');

            string wenzis = shapesCo[2];

            string[] wenzi = wenzis.Split(';');

            int szlm_jshh = 0;

            // Example: the texts "A;2.5;x" give a label A, then a label with value 2.5 measured as
            // "B0", and then an input "x".
            for (int i = 0; i < Math.Min(wenzi.Length, fubiao.Length); i++)
            {
                if (fubiao[i] == "") continue;

                ShapeBase sb = null;

                string szz = "^[A-Z]$";
                string dict = @"^\d+(\.\d+)?$";
                string wenziname = "";

                // A single capital letter makes a lettered label, and szlm_jshh takes its letter
                // number ('A' gives 1); a number makes the next label with that value; any other
                // text is an input.
                if (Regex.IsMatch(wenzi[i], szz))
                {
                    sb = new SText();
                    wenziname = wenzi[i] + "0";
                    szlm_jshh = wenzi[i][0] - 64;
                }
                else if (Regex.IsMatch(wenzi[i], dict))
                {
                    szlm_jshh += 1;
                    sb = new SText();
                    wenziname = (char)(szlm_jshh + 64) + "0";
                    ((SText)sb).value = wenzi[i];
                }
                else
                {
                    sb = new SInput();
                    ((SInput)sb).str = wenzi[i];
                    wenziname = wenzi[i];
                }

                Font f = new Font("宋体", 27, FontStyle.Bold);

                // The stored x is the text centre (see GetShapes), so half the measured width is
                // subtracted to get back the left edge. For labels the width is measured on the
                // letter plus "0".
                int str_Width = (int)g.MeasureString(wenziname, f).Width;

                string[] comp = fubiao[i].Split(',');

                int j = System.Convert.ToInt32(comp[0]) * 3 - str_Width / 2;

                int k = System.Convert.ToInt32(comp[1]) * 3;

                sb.pointList = new List<Point>();

                sb.pointList.Add(new System.Drawing.Point(j, k));

                formShapes.Add(sb);
            }

            // The formula box gets [3] and the number box gets [6]; a null entry leaves the box as
            // it was.
            if (shapesCo[3] != null)
            {
                textBoxFormula.Text = shapesCo[3];
            }

            if (shapesCo[6] != null)
            {
                textBoxNumber.Text = shapesCo[6];
            }

            // Heights over 90 are capped at 90, and a missing or empty height gives 45. Setting
            // the text runs tComboBox_height_TextChanged, which resizes the form.
            if (shapesCo[4] != null && shapesCo[4] != "")
            {
                int i = int.Parse(shapesCo[4]);
                if (i>90) i=90;
                tComboBox_height.Text = i.ToString();
            }
            else tComboBox_height.Text = "45";
        }

        /// <summary>
        /// Fits geometry picked in CAD into the canvas. shapesList[0] holds polylines as flat x,y
        /// arrays, [1] the input anchor points, [2] their texts, and [3] a double s that lowers
        /// each anchor's y. CAD y is negated so that up becomes down on screen. Scales a (for x)
        /// and b (for y) then map the bounding box to pixels, centred at x 270. Without fixHeight
        /// the canvas height is rounded to a multiple of 45 pixels and written to the height box.
        /// </summary>
        public void SetCadShapes(ArrayList shapesList, int minHeight = 0)
        {
            formShapes = new List<ShapeBase>();

            // Height in pixels given to very wide shapes. A non-zero minHeight sets it to 27
            // pixels per unit (2 gives 54) and skips the ratio cases below.
            int szlm_jtcd = 18;
            if (minHeight != 0)
            {
                szlm_jtcd = 27 * minHeight;
            }

            int co_temp = 0;
            
            List<double[]> intList = (List<double[]>)shapesList[0];
            List<double[]> inputList = (List<double[]>)shapesList[1];
            List<string> inputStrList = (List<string>)shapesList[2];
            float s = (float)(double)shapesList[3];

            // With no polylines the method ends here, but formShapes has already been emptied.
            if (intList.Count == 0) return;

            List<double> lists_x = new List<double>();
            List<double> lists_y = new List<double>();

            float high = 0f;
            float low = 0f ;
            float left = 0f ;
            float right = 0f ;

            for (int i = 0; i < intList.Count; i++)
            {
                for (int j = 0; j < intList[i].Length / 2; j++)
                {
                    float x = (float)intList[i][j * 2];
                    float y = -(float)intList[i][j * 2 + 1];

                    lists_x.Add(x);
                    lists_y.Add(y);
                }
            }

            for (int i = 0; i < inputList.Count; i++)
            {
                // Each anchor adds two values to the vertical extent: its own y and that y lowered
                // by s.
                float y = -(float)inputList[i][1];
                float yy = -(float)inputList[i][1] - s;

                lists_y.Add(y);
                lists_y.Add(yy); 
            }

            lists_x.Sort();
            lists_y.Sort();

            // After sorting, left and high are the smallest and largest x, and right and low are
            // the smallest and largest negated y. Below, f is the width and e the height.
            left = (float)lists_x[0];
            high = (float)lists_x[lists_x.Count-1];
            right = (float)lists_y[0];
            low = (float)lists_y[lists_y.Count-1];

            // By default the margins are 9 pixels at top and bottom and the usable height is 252
            // pixels. With fixHeight, heights over 60 get 18-pixel margins, and the usable height
            // is the chosen height times 3 minus both margins: 75 gives 225 - 36 = 189.
            int maxh = 9;
            int maxw = 252;
            if (fixHeight)
            {
                maxh = int.Parse(tComboBox_height.Text) > 60 ? 18 : 9;
                maxw = int.Parse(tComboBox_height.Text) * 3 - 2 * maxh;
            }

            float b = 0;
            float a = 0;

            int c = 0;
            int d = 0;

            float f = high - left;
            float e = low - right;

            // All points coincide, so there is nothing to scale or draw.
            if (e == 0 && f == 0)
            {
                return;
            }
            else if (e == 0)
            {
                // Horizontal-only geometry: the width is spread over 360 pixels, so a = f/360, c =
                // 180 - 180 = 0, and x runs from 90 to 450. Every point sits on row d, which is
                // half the fixed height in pixels or 67.
                if (fixHeight)
                {
                    d = int.Parse(tComboBox_height.Text) * 3 / 2;
                }
                else
                {
                    d = 67;
                }
                a = f / 360;
                c = 180 - (int)(f / a / 2);

                for (int i = 0; i < intList.Count; i++)
                {
                    ShapeBase sb = new SLine();
                    sb.pointList = new List<Point>();
                    for (int j = 0; j < intList[i].Length / 2; j++)
                    {
                        int q = (int)((intList[i][j * 2] - left) / a + 90 + c);
                        int w = d;
                        sb.pointList.Add(new Point(q, w));
                    }
                    formShapes.Add(sb);
                }

                for (int i = 0; i < inputList.Count; i++)
                {
                    ShapeBase sb = new SInput();
                    sb.pointList = new List<Point>();
                    int q = (int)((inputList[i][0] - left) / a + 90 + c);
                    // Input anchors are kept between x 9 and x 450.
                    if (q < 9)
                    {
                        q = 9;
                    }
                    else if (q > 450)
                    {
                        q = 450;
                    }
                    int w = d;
                    sb.pointList.Add(new Point(q, w));
                    ((SInput)sb).str = inputStrList[i];
                    formShapes.Add(sb);
                }

                // Without fixHeight the canvas falls back to its smallest size: 135 pixels, with
                // 45 in the height box.
                if (!fixHeight)
                {
                    int q = 135;

                    tComboBox_height.Text = "45";

                    panel1.Size = new System.Drawing.Size(560, q + 28);
                    panel2.Location = new System.Drawing.Point(1, q + 35);

                    if (fullForm)
                    {
                        this.Size = new System.Drawing.Size(618, q + 407);
                    }
                    else
                    {
                        this.Size = new System.Drawing.Size(618, q + 105);
                    }
                }
            }
            else if (f == 0)
            {
                // Vertical-only geometry is placed at x 270, the canvas centre. The height e is
                // spread over the usable fixed height, or over 117 pixels (135 minus two 9-pixel
                // margins), starting d pixels from the top.
                c = 270;
                if (fixHeight)
                {
                    b = e / (int.Parse(tComboBox_height.Text) * 3 - 2 * maxh);
                    d = maxh;
                }
                else
                {
                    b = e / 117;
                    d = 9;
                }

                for (int i = 0; i < intList.Count; i++)
                {
                    ShapeBase sb = new SLine();
                    sb.pointList = new List<Point>();
                    for (int j = 0; j < intList[i].Length / 2; j++)
                    {
                        int q = c;
                        int w = (int)((-intList[i][j * 2+1] - right) / b + d);

                        sb.pointList.Add(new Point(q, w));
                    }
                    formShapes.Add(sb);
                }

                for (int i = 0; i < inputList.Count; i++)
                {
                    ShapeBase sb = new SInput();
                    sb.pointList = new List<Point>();
                    int q = c;
                    // Input anchors are placed 9 pixels lower than line points at the same height.
                    int w = (int)((-inputList[i][1] - right) / b + 9 + d);
                    sb.pointList.Add(new Point(q, w));
                    ((SInput)sb).str = (inputStrList[i]);
                    formShapes.Add(sb);
                }

                if (!fixHeight)
                {
                    int q = 135;

                    tComboBox_height.Text = "45";

                    panel1.Size = new System.Drawing.Size(560, q + 28);
                    panel2.Location = new System.Drawing.Point(1, q + 35);

                    if (fullForm)
                    {
                        Size = new System.Drawing.Size(618, q + 407);
                    }
                    else
                    {
                        Size = new System.Drawing.Size(618, q + 105);
                    }
                }
            }
            else
            {
                bool pd = false;
                float rate = f / e;
                // Shapes more than ten times as wide as they are tall also have their input
                // anchors pushed to the canvas edges below.
                if (rate > 10) pd = true;

                // With the default maxw of 252, the cases are as follows. A rate of at least 20
                // (360/18) fits the width to 360 and the height to 18. At least about 1.43 fits
                // the width to 360 with one scale. At least about 0.95 fits the width to 360 and
                // the height to 252 separately. At least about 0.14 fits the height to 252 with
                // one scale. Anything narrower gets width 36 and height 252. Example: f = 100 and
                // e = 50 give rate 2 and a = b = 100/360, so the drawing is 360 by 180 pixels.
                if (minHeight == 0)
                {
                    if (rate >= 360f / szlm_jtcd)
                    {
                        a = f / 360;
                        b = e / szlm_jtcd;
                    }
                    else if (rate >= 360f / maxw)
                    {
                        a = f / 360;
                        b = a;
                    }
                    else if (rate >= 360f / maxw / 1.5f)
                    {
                        a = f / 360;
                        b = e / maxw;
                    }
                    else if (rate >= 36f / maxw)
                    {
                        b = e / maxw;
                        a = b;
                    }
                    else
                    {
                        b = e / maxw;
                        a = f / 36;
                    }
                }
                else
                {
                    a = f / 360;
                    b = e / szlm_jtcd;
                }

                // With fixHeight the drawing is centred in the usable height. Otherwise the usable
                // height is at least 117, or the drawn height plus margins rounded to a multiple
                // of 45, minus the margins. For a drawn height of 180, 198/45 + 0.4 = 4.8 rounds
                // to 5, so 225 - 18 = 207 and d = 103 - 90 = 13.
                if (fixHeight)
                {
                    d = maxw / 2 - (int)(e / b / 2);
                }
                else
                {
                    int maxww = maxw;
                    if (e / b < 135 - 2 * maxh)
                    {
                        maxww = 135 - 2 * maxh;
                    }
                    else
                    {
                        maxww = (int)Math.Round(((e / b + 2 * maxh) / 45f + 0.4), 0) * 45 - 2 * maxh;
                    }

                    d = maxww / 2 - (int)(e / b / 2);
                }

                // c centres the drawing horizontally: for drawn width f/a, x runs from 270 minus
                // half the width to 270 plus half; for 360 pixels that is 90 to 450.
                c = 180 - (int)(f / a / 2);

                for (int i = 0; i < intList.Count; i++)
                {
                    ShapeBase sb = new SLine();
                    sb.pointList = new List<Point>();
                    for (int j = 0; j < intList[i].Length / 2; j++)
                    {
                        int q = (int)((intList[i][j * 2] - left) / a + 90 + c);
                        int w = (int)((-intList[i][j * 2 + 1] - right) / b + maxh + d);
                        // co_temp records the lowest point drawn below the 135-pixel base height;
                        // it decides the final canvas height.
                        if (w>135 && w>co_temp) co_temp=w;
                        sb.pointList.Add(new Point(q, w));
                    }
                    formShapes.Add(sb);
                }

                for (int i = 0; i < inputList.Count; i++)
                {
                    ShapeBase sb = new SInput();
                    sb.pointList = new List<Point>();
                    int q = (int)((inputList[i][0] - left) / a + 90 + c);
                    // Input anchors are kept between x 15 and x 461; anchors left of 30 jump to
                    // 15.
                    if (q < 30)
                    {
                        q = 15;
                    }
                    else if (q > 461)
                    {
                        q = 461;
                    }

                    // For very wide shapes, anchors left of 90 or right of 440 are moved to the
                    // left or right edge.
                    if (pd)
                    {
                        if (q < 90)
                        {
                            q = 15;
                        }
                        else if (q > 440)
                        {
                            q = 461;
                        }
                    }

                    // Input y is measured from the anchor lowered by s. A point 30 pixels below it
                    // also counts toward co_temp, and y is then clamped to 0 .. maxw + maxh - 30.
                    int w = (int)((-inputList[i][1] - s - right) / b + d);
                    if (w > 135 && w + 30 > co_temp) co_temp = w + 30; 

                    if (w < 0)
                    {
                        w = 0;
                    }
                    else if (w > maxw + maxh - 30)
                    {
                        w = maxw + maxh - 30;
                    }

                    sb.pointList.Add(new Point(q, w));
                    ((SInput)sb).str = inputStrList[i];
                    formShapes.Add(sb);
                }

                if (!fixHeight)
                {
                    int q = 135;

                    // Example: co_temp 202 gives round(202/45 + 0.4) = round(4.89) = 5, which
                    // means a 225-pixel canvas and 75 in the height box.
                    if (co_temp > 135)
                    {
                        q = (int)Math.Round((co_temp / 45.0 + 0.4)) * 45;
                    }

                    tComboBox_height.Text = ((int)(q / 3)).ToString();

                    panel1.Size = new System.Drawing.Size(560, q + 28);
                    panel2.Location = new System.Drawing.Point(1, q + 35);

                    if (fullForm)
                    {
                        this.Size = new System.Drawing.Size(618, q + 407);
                    }
                    else
                    {
                        this.Size = new System.Drawing.Size(618, q + 105);
                    }
                }
            }
        }

        /// <summary>
        /// Draws up to 50 thumbnails, rows starRow to endRow of dt, onto b. The layout is five
        /// columns of 120 pixels, each with ten cells of 30 pixels, filled column by column. Stored
        /// coordinates are divided by 1.5, so a 180 by 45 stored sketch fills exactly one 120 by 30
        /// cell.
        /// </summary>
        private Bitmap DrawDiagramList(Bitmap b, Pen p, DataTable tb, int starRow, int endRow)
        {
            Graphics temp_Image = Graphics.FromImage(b);

            Font f1 = new Font("Arial", 8, FontStyle.Regular);
            SolidBrush brush1 = new SolidBrush(Color.Magenta);

            int x, y = 0;
            int Row = starRow;

            // j counts columns and i counts cells within a column. x is the vertical offset (30
            // per cell) and y the horizontal one (120 per column), so row starRow + 12 lands in
            // the second column, third cell.
            for (int j = 1; j < 6; j++)
            {
                x = 0;
                for (int i = 1; i < 11; i++)
                {
                    if (Row > endRow)
                    {
                        break;
                    }
                    // A row that fails shows its error in a message box, and drawing moves on to
                    // the next cell.
                    try
                    {
                        string[] shapeDetails = dt.Rows[Row]["简图配置"].ToString().Split('+');

                        foreach (string ss in shapeDetails)
                        {
                            if (ss == "") continue;
                            string[] details = null;
                            if (ss.Contains("Rect") || ss.Contains("Circle") || ss.Contains("W") || ss.Contains("X")
                                || ss.Contains("Y") || ss.Contains("Z"))
                            {
                                string temp = ss.TrimStart("RectCirlWXYZ".ToCharArray());
                                details = temp.Split(',');

                                int k = 0;
                                // Rectangle, circle and arc tokens are read as two points. For a
                                // rectangle the first point is the drawn corner; for a circle it
                                // is the centre, and the radius is the distance to the second
                                // point.
                                int x1 = (int)(Convert.ToInt32(details[0]) / 1.5 + y);
                                int y1 = (int)(Convert.ToInt32(details[1]) / 1.5 + x - 1);
                                int x2 = (int)(Convert.ToInt32(details[2]) / 1.5 + y);
                                int y2 = (int)(Convert.ToInt32(details[3]) / 1.5 + x - 1);

                                if (ss.Contains("Rect"))
                                {
                                    int w = Math.Abs(x2 - x1);
                                    int h = Math.Abs(y2 - y1);

                                    temp_Image.DrawRectangle(p, x1, y1, w, h);
                                }
                                // 是圆
                                else if (ss.Contains("Circle"))
                                {
                                    // 计算圆的半径
                                    int r = (int)(Math.Sqrt(Math.Pow(x1 - x2, 2) + Math.Pow(y1 - y2, 2)));
                                    temp_Image.DrawEllipse(p, x1 - r, y1 - r, 2 * r, 2 * r);
                                }
                                // 是圆弧
                                else
                                {
                                    int w = Math.Abs(x2 - x1);
                                    int h = Math.Abs(y2 - y1);

                                    int address = Char.Parse(ss.Substring(0, 1));
                                    k = address - 87;

                                    // The arc starts StartP quarter turns round (0, 90, 180 or 270
                                    // degrees for W to Z) and sweeps 180 degrees inside the box
                                    // spanned by the two points.
                                    temp_Image.DrawArc(p, x1, y1, w, h, k * 90, 180);
                                }
                            }
                            else
                            {
                                details = ss.Split(',');
                                Point[] points = new Point[details.Length / 2];
                                int k = 0;

                                // 将点的数据映射到List数据列表中
                                for (int j1 = 0; j1 < details.Length; j1 += 2)
                                {
                                    points[k].X = (int)(int.Parse(details[j1]) / 1.5) + y;
                                    points[k].Y = (int)(int.Parse(details[j1 + 1]) / 1.5) + x - 1;
                                    k++;
                                }
                                // 将各个点绘制出图形
                                temp_Image.DrawLines(p, points);
                            }
                            // The sketch number is written in magenta 45 pixels in and 17 down in
                            // the cell, once for each token.
                            temp_Image.DrawString((dt.Rows[Row]["序号"]).ToString(), f1, brush1, (float)(y + 45), (float)(x + 17));
                        }
                    }
                    catch (Exception err)
                    {
                        MessageBox.Show(err.Message);
                    }

                    x += 30;
                    Row++;
                }
                y += 120;
            }
            return b;
        }

        /// <summary>
        /// Pressing Enter with 2 or 3 characters searches the library by number. The first 50
        /// matches are drawn, and dt is left holding all matches.
        /// </summary>
        private void textBoxNumber_KeyUp(object sender, KeyEventArgs e)
        {
            string sqlstr = textBoxNumber.Text.Trim();

            if (e.KeyCode == Keys.Return && sqlstr.Length > 1 && sqlstr.Length < 4)
            {
                // Load the full library first when it is not loaded yet (opened on page 0) or an
                // earlier search has already narrowed dt below 200 rows.
                if (dt == null || dt.Rows.Count < 200) huoqujiantushuju();

                DataTable tb = dt.Clone();

                // "C" followed by digits matches the end of the number, so "C12" finds 8012 and
                // 9112. Otherwise the text matches the start, after a 5-character number loses its
                // first character: "80" finds 8000 to 8099 and also 18012.
                if (sqlstr.Substring(0, 1) == "C")
                {
                    sqlstr = sqlstr.Substring(1);
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        string temp = dt.Rows[i]["序号"].ToString();
                        if (sqlstr.Equals(temp.Substring(temp.Length - sqlstr.Length, sqlstr.Length)))
                            tb.ImportRow(dt.Rows[i]);
                    }
                }
                else
                {
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        string temp = dt.Rows[i]["序号"].ToString();
                        if (temp.Length == 5) temp = temp.Substring(1);
                        if (sqlstr.Equals(temp.Substring(0, sqlstr.Length)))
                            tb.ImportRow(dt.Rows[i]);
                    }
                }
                // From here on dt holds only the matches, so clicks use them until the next full
                // reload.
                dt = tb.Copy();

                tbRow = dt.Rows.Count;

                Pen p1 = new Pen(Color.Black, 1);
                pictureBox2.Image = b2;

                b3 = DrawDiagramList(new Bitmap(pictureBox2.Image), p1, dt, 0, Math.Min(tbRow - 1, 49));

                pictureBox2.Image = b3;
            }
        }

        /// <summary>
        /// Maps a click on the thumbnails to a row of dt. Example: a click at (250, 65) on page 1
        /// gives column 2 and cell (65 + 30) / 30 = 3, so r = 23 and the row is 22.
        /// </summary>
        private void pictureBox2_MouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                int r = (e.X / 120) * 10 + ((e.Y + 30) / 30);
                int page = (int)(numericUpDown1.Value) - 1;
                // A listing of fewer than 200 rows, as after a search, is always read from its
                // first row, whatever the page box shows.
                if (tbRow < 200) page = 0;
                if ((50 * page + r) > tbRow || r == 0) return;

                int row = page * 50 + r - 1;
                // If the first column does not hold a whole number, this throws and the message
                // box below is shown.
                int pid = Int32.Parse((dt.Rows[row][0]).ToString());

                if (e.Button == MouseButtons.Right)
                {
                    // Right-click deletes only rows beyond the base-library rows, which in a full
                    // listing are the rows read from .jtk files. The file named after the number
                    // is removed and the page is reloaded.
                    if (row >= dt0.Rows.Count)
                    {
                        DialogResult result = MessageBox.Show("删除数据可能引起编号冲突！", "提示",
                        MessageBoxButtons.OKCancel, MessageBoxIcon.Information);
                        if (result == DialogResult.OK)
                        {
                            File.Delete(jtDir + dt.Rows[row]["序号"].ToString() + ".jtk");
                            boolUp = true;
                            numericUpDown1_ValueChanged(null, null);
                        }
                    }
                }
                else
                {
                    string sqlstr = dt.Rows[row]["计算公式"].ToString();
                    string ywbh = dt.Rows[row]["图纸序号"].ToString();
                    string wzdzb = dt.Rows[row]["序号"].ToString();
                    string textjw = dt.Rows[row]["尺寸序号"].ToString();
                    string jsgs = dt.Rows[row]["名称"].ToString();
                    string jtk = dt.Rows[row]["简图配置"].ToString();
                    string beizhu = dt.Rows[row]["备注"].ToString();
                    // A click does one of three things: it queues the sketch for CAD export, loads
                    // it into the editor in reference mode, or inserts it into the host grid.
                    if (ExportCad)
                    {
                        list_ToCad.Add(new string[2] { wzdzb, jtk });
                        Acad a = new Acad();
                        a.BoFang_bool("airborne-networking-p-8544");
                    }
                    else if (boolRef)
                    {
                        // The columns are placed where SetShapes reads them: "尺寸序号" supplies the
                        // anchors, "计算公式" the texts, "名称" the formula, "图纸序号" the height, "备注" the
                        // remark and "序号" the number.
                        string[] shapes = new string[7];
                        shapes[0] = jtk;
                        shapes[1] = textjw;
                        shapes[2] = sqlstr;
                        shapes[3] = jsgs;
                        shapes[4] = ywbh;
                        shapes[5] = beizhu;
                        shapes[6] = wzdzb;

                        SetShapes(shapes);
                        FormPaint();
                    }
                    else
                        DiagramToDataGridView(sqlstr, wzdzb, jtk, textjw, jsgs, ywbh,beizhu);
                }
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message + "\n操作错误，无法找到相关数据。");
            }
        }

        /// <summary>
        /// Writes a library sketch into the host grid. Without the merge box a new row is inserted
        /// above the current one; with it, the current row is overwritten and its "Number16" cell
        /// is cleared.
        /// </summary>
        private void DiagramToDataGridView(string wenzi, string bianhao, string huizhidian, string wenzizuobiao, 
            string jisuangongshi, string jiantugao, string beizhu)
        {
            int iRow = dgv.CurrentRow.Index;

            if (!checkBox2.Checked)
            {
                dgv.Rows.Insert(iRow, 1);
                dgv.CurrentCell = dgv.Rows[iRow].Cells[0];
                if(jiantugao != "") dgv.Rows[iRow].Height = int.Parse(jiantugao);
                else dgv.Rows[iRow].Height = 44;
            }
            else
            {
                dgv["Number16", iRow].Value = "";
            }

            // Each 'S' in the formula becomes ',' and each '^' in the texts becomes a backslash
            // before they reach the grid.
            if (jisuangongshi.Contains("S")) jisuangongshi = jisuangongshi.Replace("S", ",");

            wenzi = wenzi.Replace("^", @"\");

            dgv["Number6", iRow].Value = wenzi;
            dgv["Number3", iRow].Value = bianhao;
            dgv["Number4", iRow].Value = huizhidian;
            dgv["Number5", iRow].Value = wenzizuobiao;
            dgv["Number7", iRow].Value = jisuangongshi;
            dgv["Number15", iRow].Value = beizhu;
            // Number2 is locked against edits, and Number9 gets the 1-based row position.
            dgv["Number2", iRow].ReadOnly = true;
            dgv["Number9", iRow].Value = iRow + 1;

            int a = 44;
            if (jiantugao != "") a = int.Parse(jiantugao);

            string ss = jiantugao;
            string[] wenzi1 = ss.Split(',');
            // Each comma-separated part needs 20 pixels of row height, with at least 44. The row
            // grows only when this or the sketch height exceeds 45, and the height is also stored
            // as "rowHeight;sketchHeight".
            int b = Math.Max(44, 20 * wenzi1.Length);
            if (a > 45 || b > 45)
            {
                dgv.Rows[iRow].Height = Math.Max(a, b);
                dgv["Number8", iRow].Value = dgv.Rows[iRow].Height + ";" + a;
            }

            // After an insert, the current cell moves to the row that was current before, which is
            // now one lower; a merge stays on the same row.
            if (!checkBox2.Checked) iRow++;
            else dgv.CurrentCell = dgv.Rows[iRow].Cells[1];

            dgv.CurrentCell = dgv.Rows[iRow].Cells[0];
        }

        /// <summary>
        /// Toggles the thumbnail panel. One state is page 1 with a form 407 pixels taller than
        /// three times the height; the other is page 0 with 105. Setting the page raises
        /// ValueChanged, which loads and draws that page.
        /// </summary>
        private void buttonShow_Click(object sender, EventArgs e)
        {
            if (fullForm == false)
            {
                Size = new System.Drawing.Size(618, int.Parse(tComboBox_height.Text) * 3 + 407);
                fullForm = true;
                numericUpDown1.Value = 1;
                buttonShow.Image = imageList1.Images[1];
            }
            else
            {
                Size = new System.Drawing.Size(618, int.Parse(tComboBox_height.Text) * 3 + 105);
                fullForm = false;
                numericUpDown1.Value = 0;
                buttonShow.Image = imageList1.Images[0];
            }
        }

        /// <summary>
        /// Clears the sketch and turns reference mode off.
        /// </summary>
        private void t_New_Click(object sender, EventArgs e)
        {
            boolRef = false;
            formShapes = new List<ShapeBase>();
            FormPaint();
        }

        /// <summary>
        /// Toggles reference mode; the button turns light blue while it is on.
        /// </summary>
        private void t_Reference_Click(object sender, EventArgs e)
        {
            if (!boolRef)
            {
                boolRef = true;
                t_Reference.BackColor = Color.FromArgb(157, 206, 255);
            }
            else
            {
                boolRef = false;
                t_Reference.BackColor = SystemColors.Control;
            }
        }

        private void t_Save_Click(object sender, EventArgs e)
        {
            if (formShapes != null)
            {
                for (int i = 0; i < formShapes.Count; ++i)
                {
                    formShapes[i].isSelected = false;
                    formShapes[i].isSnapped = false;
                    if (formShapes[i] is SInput)
                    {
                        ((SInput)formShapes[i]).isEdited = false;
                    }
                }
            }

            string[] shapes = GetShapes();

            // A sketch needs at least one outline shape, one anchored text and a formula before it
            // can be saved.
            if (string.IsNullOrEmpty(shapes[0]))
            {
                MessageBox.Show("请进行形状编辑", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else if (string.IsNullOrEmpty(shapes[1]))
            {
                MessageBox.Show("请进行坐标设置", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else if (string.IsNullOrEmpty(textBoxFormula.Text))
            {
                MessageBox.Show("请填写计算过程", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                // A search may have narrowed dt, so the whole library is read before the number
                // is looked up or a new one is given.
                huoqujiantushuju();
                DataRow[] dataRow = dt.Select("序号 =" + textBoxNumber.Text + "");

                // An existing number below 13000 is overwritten in the base library. The prompt
                // must be left empty to go on; any other answer cancels.
                if (dataRow.Length > 0 && int.Parse(textBoxNumber.Text) < 13000)
                {
                    string sqlstr = Publics.InputBox1.ShowInputBox("操作提示", "请输入相关工艺设计名称", "");
                    if (sqlstr == "") { SaveDiagram(shapes); MessageBox.Show("缩略图已修改保存，如果是修改常用组合简图，需要修改提交才能生效！"); }
                    else return;
                }
                else
                {
                    // xx is the first column of the last row plus 1. The new sketch is written to
                    // jtDir as number.jtk, with its items in the column order that
                    // huoqujiantushuju reads back.
                    int xx = int.Parse(dt.Rows[dt.Rows.Count - 1][0].ToString()) + 1;

                    int yy = met.TextToInt(textBoxNumber.Text);
                    // New sketch numbers must be in the range 8000 to 9999. Anything else takes
                    // the library's highest number plus one, with a message shown unless the box
                    // was empty or zero.
                    if (yy < 8000 || yy >= 10000)
                    {
                        if (yy != 0) MessageBox.Show("添加缩略图编号规则错误，已按规则结果添加简图，如果是修改常用组合简图，需要修改提交才能生效！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        yy = int.Parse(dt.Compute("max(序号)", "").ToString()) + 1;
                    }

                    string[] inforStrs = new string[] { xx.ToString(), yy.ToString(), shapes[0],
                        textBoxFormula.Text,shapes[2],shapes[1],textBoxRemark.Text,shapes[4]};
                    met.BinarySerialize(jtDir + yy + ".jtk", inforStrs);
                }
                // Makes the page draw below reload the library so that the change shows.
                boolUp = true;
                numericUpDown1_ValueChanged(null, null);
            }
        }

        /// <summary>
        /// Overwrites the first base-library row whose second column equals the number box. Columns
        /// 2 to 7 receive the outline, formula, texts, anchors, remark and height, and then the
        /// whole .dat file is rewritten. When no row matches, nothing is written.
        /// </summary>
        private void SaveDiagram(string[] Shapes)
        {
            string jsgs = textBoxFormula.Text;
            string wzdzbs = Shapes[2];
            string wzzbs = Shapes[1];
            string beizhu = textBoxRemark.Text;

            for (int i = 0; i < dt0.Rows.Count; i++)
            {
                if (dt0.Rows[i][1].ToString() == textBoxNumber.Text)
                {
                    dt0.Rows[i][2] = Shapes[0];
                    dt0.Rows[i][3] = jsgs;
                    dt0.Rows[i][4] = wzdzbs;
                    dt0.Rows[i][5] = wzzbs;
                    dt0.Rows[i][6] = beizhu;
                    dt0.Rows[i][7] = Shapes[4];
                    met.BinarySerialize(fileName, dt0);
                    return;
                }
            }
        }

        /// <summary>
        /// Page 0 collapses the form to the canvas. Page 1 and above expand it if needed and draw
        /// that page of 50 thumbnails.
        /// </summary>
        private void numericUpDown1_ValueChanged(object sender, EventArgs e)
        {
            int maxh = int.Parse(tComboBox_height.Text);

            if (numericUpDown1.Value == 0)
            {
                fullForm = false;
                Size = new System.Drawing.Size(618, maxh * 3 + 105);
                buttonShow.Image = imageList1.Images[0];
            }
            else
            {
                if (Height < 500)
                {
                    fullForm = true;
                    Size = new System.Drawing.Size(618, maxh * 3 + 407);
                    buttonShow.Image = imageList1.Images[1];
                }

                // The library is reloaded when the last listing was a search result (under 200
                // rows) or when boolUp asks for it, so paging after a search returns to the full
                // library.
                if (tbRow < 200 || boolUp)
                {
                    huoqujiantushuju();
                    tbRow = dt.Rows.Count;
                    boolUp = false;
                }

                // Example: 523 rows give (522 / 50) + 1 = 11 pages, and page 3 shows rows 100 to
                // 149.
                pageCount = (tbRow - 1) / 50 + 1;

                int tpage = (int)numericUpDown1.Value;

                if (tpage > pageCount)
                {
                    // A page past the last one sets the box to the last page, which raises this
                    // handler again to draw it.
                    numericUpDown1.Value = pageCount;
                }
                else
                {
                    int startRow = (tpage - 1) * 50;
                    int endRow = Math.Min(startRow + 49, tbRow - 1);

                    Pen p1 = new Pen(Color.Black, 1);
                    pictureBox2.Image = b2;

                    b3 = DrawDiagramList(new Bitmap(pictureBox2.Image), p1, dt, startRow, endRow);

                    pictureBox2.Image = b3;
                }
            }
        }

        /// <summary>
        /// Sends the press to the active tool. With no tool, it commits any pending text edit,
        /// clears all flags and hit-tests the shapes to select, grab a handle or open the edit box.
        /// </summary>
        private void pictureBox3_MouseDown(object sender, MouseEventArgs e)
        {
            if (createTool != null)
            {
                createTool.MouseDown(e);

                // 图形创建完成，判断是否需要把指针设置为空
                if (!(createTool is CLine) && createTool.count == 0 || e.Button == MouseButtons.Right)
                {
                    // The line tool ends only on right-click, so it keeps adding segments. Other
                    // tools end when their count falls back to 0 or on right-click.
                    createTool = null;
                }
            }
            else
            {
                // A pending edit in the overlay box is written back to its input before the flags
                // are reset; an empty box leaves that text unchanged.
                if (EditNo > -1&&EditNo<formShapes.Count)
                {
                    if (formShapes[EditNo] is SInput && textBox1.Text != "")
                    {
                        ((SInput)formShapes[EditNo]).str = textBox1.Text;
                        textBox1.Text = "";
                    }
                }

                // 设置所有图形为不选中状态
                for (int i = 0; i < formShapes.Count; ++i)
                {
                    formShapes[i].isSelected = false;
                    formShapes[i].isSnapped = false;
                    if (formShapes[i] is SInput)
                    {
                        ((SInput)formShapes[i]).isEdited = false;
                    }
                }

                if (e.Button == MouseButtons.Left)
                {
                    int iShape = formShapes.Count;
                    bool isContain = false;

                    // Shapes are tested from last to first so that the shape drawn on top wins,
                    // and the loop stops at the first hit.
                    for (int i = iShape - 1; i > -1; --i)
                    {
                        isContain = formShapes[i].ContainsPoint(e.Location, g);
                        // 更换为编辑过的点的信息
                        if (formShapes[i] is SInput)
                        {
                            textBox1.Visible = false;
                            // isEdited was cleared above, so a true value here was set during this
                            // click's ContainsPoint; the overlay box then opens over that input.
                            if (((SInput)formShapes[i]).isEdited)
                            {
                                SInput ss = (SInput)formShapes[i];

                                // The text rectangle is shifted into panel1 coordinates, because
                                // pictureBox3 starts at (10, 28) inside panel1.
                                textBox1.Location = new System.Drawing.Point(ss.textRect.Location.X + 16, ss.textRect.Location.Y + 28);
                                textBox1.Width = ss.textRect.Width;
                                textBox1.Text = ss.str;
                                textBox1.Visible = true;

                                EditNo = i;
                                
                                break;
                            }
                        }
                        // 移动点，需要判断是否处于捕捉状态
                        if (formShapes[i].isSelected && formShapes[i].pointRects != null)
                        {
                            for (int j = 0; j < formShapes[i].pointRects.Length; ++j)
                            {
                                if (formShapes[i].pointRects[j].Contains(e.Location))
                                {
                                    // Clicking handle 4 of an arc turns its start by one quarter
                                    // turn on each click instead of dragging it.
                                    if (formShapes[i] is SArc && j == 4)
                                    {
                                        // 捕捉到圆弧的中心点，则改变圆弧的起始方向
                                        ((SArc)formShapes[i]).StartP = ((SArc)formShapes[i]).StartP + 1;
                                    }
                                    else
                                    {
                                        // Any other handle is grabbed: isSnapped makes MouseMove
                                        // call PointMove for handle number snapNo.
                                        formShapes[i].isSnapped = true;
                                        formShapes[i].snapNo = j;

                                        Rectangle r1 = formShapes[i].pointRects[j];

                                        snapPoint = new Point(r1.X + 4, r1.Y + 4);
                                        break;
                                    }
                                }
                            }
                        }

                        if (isContain)
                        {
                            // Every other input has its border switched off, so only the hit shape
                            // can keep a frame.
                            for (int j = 0; j < formShapes.Count; ++j)
                            {
                                if (j == i)
                                {
                                    continue;
                                }
                                else if (formShapes[j] is SInput)
                                {
                                    ((SInput)formShapes[j]).drawBordor = false;
                                }
                            }
                            break;
                        }
                    }
                }
            }

            FormPaint();
            prePoint = e.Location;
        }

        private void pictureBox3_MouseMove(object sender, MouseEventArgs e)
        {
            if (createTool != null)
            {
                createTool.MouseMove(e);
            }
            else
            {
                if (e.Button == MouseButtons.Left)
                {
                    // The shapes move by the difference from the previous snapped pointer
                    // position.
                    int x = e.X - prePoint.X;
                    int y = e.Y - prePoint.Y;

                    for (int i = 0, iShape = formShapes.Count; i < iShape; ++i)
                    {
                        if (formShapes[i].isSelected)
                        {
                            // 是否捕捉状态
                            if (formShapes[i].isSnapped)
                            {
                                // While a handle is dragged, snapNo follows whichever handle
                                // rectangle the pointer is over.
                                for (int j = 0; j < formShapes[i].pointRects.Length; ++j)
                                {
                                    if (formShapes[i].pointRects[j].Contains(e.Location))
                                    {
                                        formShapes[i].snapNo = j;

                                        Rectangle r1 = formShapes[i].pointRects[j];

                                        snapPoint = new Point(r1.X + 4, r1.Y + 4);
                                    }
                                }
                                formShapes[i].PointMove(x, y);
                            }
                            else
                            {
                                formShapes[i].Move(x, y);
                            }
                        }
                    }
                }
            }
            FormPaint();
            // The stored pointer is rounded to the grid step, and the added 0.1 makes fractions
            // from 0.4 round up. With step 3, x = 100 gives 33.4, so 99; with step 9, x = 49 gives
            // 5.54, rounded to 6, so 54.
            prePoint = new Point((int)Math.Round(e.X / (roundCo * 1.0) + 0.1, 0) * roundCo, (int)Math.Round(e.Y / (roundCo * 1.0) + 0.1, 0) * roundCo);
        }

        // 工具栏的创建图形事件
        private void t_Line_Click(object sender, EventArgs e)
        {
            // Each tool button deselects all shapes, creates a new tool bound to this form and
            // repaints; the next canvas presses go to that tool.
            for (int i = 0; i < formShapes.Count; ++i)
            {
                formShapes[i].isSelected = false;
            }
            createTool = new CLine();
            createTool.form = this;

            FormPaint();
        }

        private void t_Rect_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < formShapes.Count; ++i)
            {
                formShapes[i].isSelected = false;
            }
            createTool = new CRectangle();
            createTool.form = this;

            FormPaint();
        }

        private void t_Circle_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < formShapes.Count; ++i)
            {
                formShapes[i].isSelected = false;
            }
            createTool = new CCircle();
            createTool.form = this;

            FormPaint();
        }

        private void t_Arc_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < formShapes.Count; ++i)
            {
                formShapes[i].isSelected = false;
            }
            createTool = new CArc();
            createTool.form = this;

            FormPaint();
        }

        private void t_Data_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < formShapes.Count; ++i)
            {
                formShapes[i].isSelected = false;
            }
            // The label tool starts from the current label count so that its new label gets the
            // next number.
            createTool = new CText();
            ((CText)createTool).textNum = textNum;
            createTool.form = this;

            FormPaint();
        }

        private void t_String_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < formShapes.Count; ++i)
            {
                formShapes[i].isSelected = false;
            }
            createTool = new CInput();
            createTool.form = this;

            FormPaint();
        }

        private void t_Delete_Click(object sender, EventArgs e)
        {
            createTool = null;
            int i = formShapes.Count;
            // The loop runs backward so that RemoveAt does not shift entries that have not been
            // visited yet.
            for (int j = i - 1; j >= 0; --j)
            {
                if (formShapes[j].isSelected)
                {
                    formShapes.RemoveAt(j);
                }
            }
            FormPaint();
            i = formShapes.Count;
        }

        private void t_fix9_Click(object sender, EventArgs e)
        {
            // Toggles the grid step between 3 and 9 pixels; the button turns light blue while the
            // step is 9.
            if (roundCo == 3)
            {
                roundCo = 9;
                t_fix9.BackColor = Color.FromArgb(157, 206, 255);
            }
            else
            {
                roundCo = 3;
                t_fix9.BackColor = SystemColors.Control;
            }
        }

        /// <summary>
        /// Keeps the height box at two digits; anything else becomes 45, which raises this handler
        /// again. It lays out for a height clamped to 45..90: 60 gives a 208-pixel canvas panel,
        /// panel2 at y 215, and a form 285 or 587 pixels tall.
        /// </summary>
        private void tComboBox_height_TextChanged(object sender, EventArgs e)
        {
            string pattern2 = @"^[0-9]{2}$";

            if (!Regex.IsMatch(tComboBox_height.Text, pattern2))
            {
                tComboBox_height.Text = "45";
            }

            int h = int.Parse(tComboBox_height.Text);

            // The clamp affects layout only. A text such as 30 stays in the box and is read as it
            // stands by GetShapes and SetCadShapes.
            if (h < 45) h = 45;
            else if (h > 90) h = 90;

            panel1.Size = new System.Drawing.Size(560, h*3 + 28);
            panel2.Location = new System.Drawing.Point(1, h*3 + 35);

            if (fullForm)
            {
                Size = new System.Drawing.Size(618, h*3 + 407);
            }
            else
            {
                Size = new System.Drawing.Size(618, h*3 + 105);
            }

            pictureBox3.Refresh();
            FormPaint();
        }

        private void t_fixHeight_Click(object sender, EventArgs e)
        {
            // Toggles fixHeight; the height box is disabled while it is on.
            if (!fixHeight)
            {
                fixHeight = true;
                t_fixHeight.BackColor = Color.FromArgb(157, 206, 255);
                tComboBox_height.Enabled = false;
            }
            else
            {
                fixHeight = false;
                t_fixHeight.BackColor = SystemColors.Control;
                tComboBox_height.Enabled = true;
            }
        }

        /// <summary>
        /// Connects to CAD with the global settings and lets the user pick geometry while this form
        /// is minimized. Items 10 and 11 of the result fill the number and formula boxes, and items
        /// 0 to 3 are fitted into the canvas.
        /// </summary>
        private void t_CadImport_Click(object sender, EventArgs e)
        {
            Acad a = new Acad();
            GlobalSetup g = new GlobalSetup();
            if (!a.ConnectCAD(g))
                return;

            WindowState = FormWindowState.Minimized;
            ArrayList array = a.PickShape_Info(0, 0, g.sqhwzys);

            a.SetWindow(1);
            textBoxNumber.Text = (string)array[10];
            //将参数提取出来放入文本框内
            textBoxFormula.Text = (string)array[11];

            SetCadShapes(array);

            WindowState = FormWindowState.Normal;

            pictureBox3.Refresh();
            FormPaint();
        }

        private void t_ExportCad_Click(object sender, EventArgs e)
        {
            // Toggles export mode; the button turns light blue while thumbnail clicks are being
            // queued.
            if (!ExportCad)
            {
                ExportCad = true;
                t_ExportCad.BackColor = Color.FromArgb(157, 206, 255);
            }
            else
            {
                ExportCad = false;
                t_ExportCad.BackColor = SystemColors.Control;
            }
        }

        /// <summary>
        /// With queued exports, asks for a point in CAD and draws the line tokens of each queued
        /// sketch from there. Otherwise it writes the current sketch into the host grid.
        /// </summary>
        private void t_Confirm_Click(object sender, EventArgs e)
        {
            if (ExportCad && list_ToCad.Count > 0)
            {
                ExportCad = false;
                t_ExportCad.BackColor = SystemColors.Control;

                Acad a = new Acad();
                if (!a.ConnectCAD(null))
                    return;

                // 单击cad确定绘制点
                double[] xy = a.ClickSelectPoint("指定放置填写内容区左上角点");

                for (int i = 0; i < list_ToCad.Count; i++)
                {
                    string[] shapeDetails = list_ToCad[i][1].Split('+');

                    foreach (string ss in shapeDetails)
                    {
                        // CAD gets polylines only; rectangle, circle and arc tokens start with a
                        // letter and are left out.
                        if (char.IsLetter(ss[0])) continue;
                        string[] details = ss.Split(',');

                        double[] coordinate = new double[details.Length];

                        for (int j = 0; j < details.Length; j++)
                        {
                            // Each stored unit becomes 50 CAD units. y is flipped around the
                            // stored height 45, and each further sketch goes 2250 (45 times 50)
                            // lower. Example: point 90,45 of the first sketch lands at (x + 4500,
                            // y).
                            if (j % 2 == 0)
                                coordinate[j] = (xy[0] + int.Parse(details[j]) * 50);
                            else
                                coordinate[j] = (xy[1] + (int.Parse(details[j]) - 45) * -50 - 2250 * i);
                        }

                        float roughness = int.Parse(list_ToCad[i][0]);

                        a.DrawPolyLine("", coordinate, 20 + roughness / 10000, 4, roughness);
                    }
                }
                list_ToCad.Clear();
            }
            else if (formShapes.Count > 0)
            {
                // A number that is not 4 or 5 characters long is replaced by the library's highest
                // number plus 1. The library is read first if it has never been loaded.
                if (textBoxNumber.Text.Length != 4 && textBoxNumber.Text.Length != 5)
                {
                    if (dt == null) huoqujiantushuju();

                    textBoxNumber.Text = (int.Parse(dt.Compute("max(序号)", "").ToString()) + 1).ToString();
                }

                string[] shapes = GetShapes();

                int row = dgv.CurrentRow.Index;

                //是否合并剪切
                if (!checkBox2.Checked)
                {
                    dgv.Rows.Insert(row, 1);
                    dgv.CurrentCell = dgv.Rows[row].Cells[0];

                    dgv.Rows[row].Height = 44;
                }

                // The formula box itself is changed, so the ',' form is what stays visible and
                // what goes into the grid.
                textBoxFormula.Text = textBoxFormula.Text.Replace("S", ",");

                int toHeight = int.Parse(tComboBox_height.Text);

                string[] wenzi = textBoxFormula.Text.Split(',');

                // This is the same row-height rule as in DiagramToDataGridView, with the height
                // box as the sketch height.
                int b = Math.Max(44, 20 * wenzi.Length);

                if (toHeight > 45 || b > 45)
                {
                    dgv.Rows[row].Height = Math.Max(toHeight, b);
                    dgv["Number8", row].Value = dgv.Rows[row].Height + ";" + toHeight;
                }

                //插入各列的值
                shapes[2] = shapes[2].Replace("^", @"\");
                dgv["Number6", row].Value = shapes[2];
                dgv["Number3", row].Value = textBoxNumber.Text;
                dgv["Number4", row].Value = shapes[0];
                dgv["Number5", row].Value = shapes[1];
                dgv["Number7", row].Value = textBoxFormula.Text;
                if (textBoxRemark.Text.Length > 0) dgv["Number15", row].Value = textBoxRemark.Text;
                dgv["Number2", row].ReadOnly = true;
                dgv["Number9", row].Value = row + 1;

                // The new row is then passed to DetailTable.Length_WeightCompute, together with
                // the same settings and grid.
                DetailTable d = new DetailTable();
                d.t_setup = t_setup;
                d.dgv = dgv;
                d.Length_WeightCompute(row);

                if (!checkBox2.Checked) row++;
                else dgv.CurrentCell = dgv.Rows[row].Cells[1];
                dgv.CurrentCell = dgv.Rows[row].Cells[0];

                // The merge box is cleared after each use.
                checkBox2.Checked = false;
            }
        }

        /// <summary>
        /// Opens the help form at the top of the screen, just left of this form.
        /// </summary>
        private void t_help_Click(object sender, EventArgs e)
        {
            Form_help hm = new Form_help();
            hm.FileName = "常用组合简图";
            hm.Show();
            
            int screenWidth = SystemInformation.PrimaryMonitorSize.Width; 
            
            hm.Location = new Point(screenWidth - this.Width - hm.Width, 0);
        }

        /// <summary>
        /// Right-clicking the number label runs library maintenance chosen by the value in the
        /// formula box. 1234 exports dt and 5678 replaces the .dat file with a table read back
        /// through Export; both need a number box under 4 characters and the exact confirmation
        /// word asked for. A value from 1001 to 12999 renumbers a base-library row.
        /// </summary>
        private void label_bh_MouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                int yy = met.TextToInt(textBoxFormula.Text);

                if (textBoxNumber.Text.Length < 4 && yy == 1234)
                {
                    string sqlstr = Publics.InputBox1.ShowInputBox("提醒", "导出所有常用组合简图为后缀是幽灵的文件，确定请输入:幽灵", "");
                    if (sqlstr == "幽灵")
                    {
                        Export export = new Export();
                        export.JT_ToExcel(dt);
                    }
                }
                else if (textBoxNumber.Text.Length < 4 && yy == 5678)
                {
                    string sqlstr = Publics.InputBox1.ShowInputBox("提醒", "提交常用组合简图(原库已被覆盖)，按子号顺序写入文件，确定请输入:破碎虚空", "");
                    if (sqlstr == "破碎虚空")
                    {
                        Export export = new Export();
                        dt = export.ExcelToDataTable();
                        met.BinarySerialize(fileName, dt);
                        MessageBox.Show("提交成功");
                    }
                }
                else if (textBoxNumber.Text.Length > 3 && yy > 1000 && yy < 13000)
                {
                    // Here the number box holds the current number and the formula box the new
                    // one; the prompt must be left empty to go on.
                    string sqlstr = Publics.InputBox1.ShowInputBox("操作提示", "请输入相关工艺设计名称", "");
                    if (sqlstr == "")
                    {
                        for (int i = 0; i < dt0.Rows.Count; i++)
                        {
                            if (dt0.Rows[i][1].ToString() == textBoxNumber.Text)
                            {
                                // The matching row's second column takes the new number, and the
                                // whole .dat file is rewritten.
                                dt0.Rows[i][1] = textBoxFormula.Text;
                                met.BinarySerialize(fileName, dt0);
                                MessageBox.Show("保存成功");
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Disposes the designer components, such as the image list, along with the form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. The canvas pictureBox3 is 540 by 270, three times the stored 180 by 90.
        /// The thumbnail box is 600 by 300, five 120-pixel columns of ten 30-pixel cells. The page
        /// box goes up to 10, so paging reaches 500 rows. The height choices are 45 to 90, and the
        /// form limits of 240 and 677 equal 45 × 3 + 105 and 90 × 3 + 407.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DrawDiagram));
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.checkBox2 = new System.Windows.Forms.CheckBox();
            this.labelFormula = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.textBoxFormula = new System.Windows.Forms.TextBox();
            this.textBoxRemark = new System.Windows.Forms.TextBox();
            this.label_bh = new System.Windows.Forms.Label();
            this.textBoxNumber = new System.Windows.Forms.TextBox();
            this.buttonShow = new System.Windows.Forms.Button();
            this.panel1 = new System.Windows.Forms.Panel();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.t_Reference = new System.Windows.Forms.ToolStripButton();
            this.t_Confirm = new System.Windows.Forms.ToolStripButton();
            this.t_New = new System.Windows.Forms.ToolStripButton();
            this.t_Save = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.t_ExportCad = new System.Windows.Forms.ToolStripButton();
            this.t_CadImport = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.t_Line = new System.Windows.Forms.ToolStripButton();
            this.t_Rect = new System.Windows.Forms.ToolStripButton();
            this.t_Circle = new System.Windows.Forms.ToolStripButton();
            this.t_Arc = new System.Windows.Forms.ToolStripButton();
            this.t_Data = new System.Windows.Forms.ToolStripButton();
            this.t_String = new System.Windows.Forms.ToolStripButton();
            this.t_Delete = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.t_fix9 = new System.Windows.Forms.ToolStripButton();
            this.t_fixHeight = new System.Windows.Forms.ToolStripButton();
            this.tComboBox_height = new System.Windows.Forms.ToolStripComboBox();
            this.t_help = new System.Windows.Forms.ToolStripButton();
            this.pictureBox3 = new System.Windows.Forms.PictureBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.numericUpDown1 = new System.Windows.Forms.NumericUpDown();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.panel1.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown1)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBox2
            // 
            this.pictureBox2.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox2.Image")));
            this.pictureBox2.Location = new System.Drawing.Point(0, 33);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(600, 300);
            this.pictureBox2.TabIndex = 1;
            this.pictureBox2.TabStop = false;
            this.pictureBox2.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox2_MouseDown);
            // 
            // checkBox2
            // 
            this.checkBox2.AutoSize = true;
            this.checkBox2.Location = new System.Drawing.Point(515, 6);
            this.checkBox2.Name = "checkBox2";
            this.checkBox2.Size = new System.Drawing.Size(48, 16);
            this.checkBox2.TabIndex = 10;
            this.checkBox2.Text = "合并";
            this.checkBox2.UseVisualStyleBackColor = true;
            // 
            // labelFormula
            // 
            this.labelFormula.AutoSize = true;
            this.labelFormula.ForeColor = System.Drawing.SystemColors.ControlText;
            this.labelFormula.Location = new System.Drawing.Point(251, 7);
            this.labelFormula.Name = "labelFormula";
            this.labelFormula.Size = new System.Drawing.Size(29, 12);
            this.labelFormula.TabIndex = 11;
            this.labelFormula.Text = "公式";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(436, 7);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(29, 12);
            this.label2.TabIndex = 12;
            this.label2.Text = "备注";
            // 
            // textBoxFormula
            // 
            this.textBoxFormula.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.textBoxFormula.Location = new System.Drawing.Point(282, 2);
            this.textBoxFormula.Name = "textBoxFormula";
            this.textBoxFormula.Size = new System.Drawing.Size(145, 23);
            this.textBoxFormula.TabIndex = 13;
            this.textBoxFormula.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // textBoxRemark
            // 
            this.textBoxRemark.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.textBoxRemark.Location = new System.Drawing.Point(468, 2);
            this.textBoxRemark.Name = "textBoxRemark";
            this.textBoxRemark.Size = new System.Drawing.Size(39, 23);
            this.textBoxRemark.TabIndex = 14;
            this.textBoxRemark.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // label_bh
            // 
            this.label_bh.AutoSize = true;
            this.label_bh.Location = new System.Drawing.Point(65, 7);
            this.label_bh.Name = "label_bh";
            this.label_bh.Size = new System.Drawing.Size(29, 12);
            this.label_bh.TabIndex = 15;
            this.label_bh.Text = "编号";
            this.label_bh.MouseDown += new System.Windows.Forms.MouseEventHandler(this.label_bh_MouseDown);
            // 
            // textBoxNumber
            // 
            this.textBoxNumber.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.textBoxNumber.ForeColor = System.Drawing.Color.Blue;
            this.textBoxNumber.Location = new System.Drawing.Point(97, 2);
            this.textBoxNumber.Name = "textBoxNumber";
            this.textBoxNumber.Size = new System.Drawing.Size(60, 23);
            this.textBoxNumber.TabIndex = 18;
            this.textBoxNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBoxNumber.KeyUp += new System.Windows.Forms.KeyEventHandler(this.textBoxNumber_KeyUp);
            // 
            // buttonShow
            // 
            this.buttonShow.ForeColor = System.Drawing.Color.Blue;
            this.buttonShow.Location = new System.Drawing.Point(27, 2);
            this.buttonShow.Name = "buttonShow";
            this.buttonShow.Size = new System.Drawing.Size(30, 23);
            this.buttonShow.TabIndex = 20;
            this.buttonShow.UseVisualStyleBackColor = true;
            this.buttonShow.Click += new System.EventHandler(this.buttonShow_Click);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.toolStrip1);
            this.panel1.Controls.Add(this.pictureBox3);
            this.panel1.Location = new System.Drawing.Point(23, 1);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(560, 163);
            this.panel1.TabIndex = 21;
            // 
            // toolStrip1
            // 
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.t_Reference,
            this.t_Confirm,
            this.t_New,
            this.t_Save,
            this.toolStripSeparator2,
            this.t_ExportCad,
            this.t_CadImport,
            this.toolStripSeparator3,
            this.t_Line,
            this.t_Rect,
            this.t_Circle,
            this.t_Arc,
            this.t_Data,
            this.t_String,
            this.t_Delete,
            this.toolStripSeparator1,
            this.t_fix9,
            this.t_fixHeight,
            this.tComboBox_height,
            this.t_help});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(560, 25);
            this.toolStrip1.TabIndex = 1;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // t_Reference
            // 
            this.t_Reference.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.t_Reference.Image = ((System.Drawing.Image)(resources.GetObject("t_Reference.Image")));
            this.t_Reference.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_Reference.Name = "t_Reference";
            this.t_Reference.Size = new System.Drawing.Size(36, 22);
            this.t_Reference.Text = "引用";
            this.t_Reference.ToolTipText = "引用";
            this.t_Reference.Click += new System.EventHandler(this.t_Reference_Click);
            // 
            // t_Confirm
            // 
            this.t_Confirm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_Confirm.Image = ((System.Drawing.Image)(resources.GetObject("t_Confirm.Image")));
            this.t_Confirm.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_Confirm.Name = "t_Confirm";
            this.t_Confirm.Size = new System.Drawing.Size(23, 22);
            this.t_Confirm.Text = "确定";
            this.t_Confirm.Click += new System.EventHandler(this.t_Confirm_Click);
            // 
            // t_New
            // 
            this.t_New.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_New.Image = ((System.Drawing.Image)(resources.GetObject("t_New.Image")));
            this.t_New.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_New.Name = "t_New";
            this.t_New.Size = new System.Drawing.Size(23, 22);
            this.t_New.Text = "新建";
            this.t_New.ToolTipText = "新建";
            this.t_New.Click += new System.EventHandler(this.t_New_Click);
            // 
            // t_Save
            // 
            this.t_Save.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_Save.Image = ((System.Drawing.Image)(resources.GetObject("t_Save.Image")));
            this.t_Save.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_Save.Name = "t_Save";
            this.t_Save.Size = new System.Drawing.Size(23, 22);
            this.t_Save.Text = "保存";
            this.t_Save.Click += new System.EventHandler(this.t_Save_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            // 
            // t_ExportCad
            // 
            this.t_ExportCad.AutoSize = false;
            this.t_ExportCad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_ExportCad.Image = ((System.Drawing.Image)(resources.GetObject("t_ExportCad.Image")));
            this.t_ExportCad.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.t_ExportCad.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_ExportCad.Name = "t_ExportCad";
            this.t_ExportCad.Size = new System.Drawing.Size(32, 22);
            this.t_ExportCad.Text = "导出到CAD";
            this.t_ExportCad.ToolTipText = "导出到CAD";
            this.t_ExportCad.Click += new System.EventHandler(this.t_ExportCad_Click);
            // 
            // t_CadImport
            // 
            this.t_CadImport.AutoSize = false;
            this.t_CadImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_CadImport.Image = ((System.Drawing.Image)(resources.GetObject("t_CadImport.Image")));
            this.t_CadImport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.t_CadImport.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_CadImport.Name = "t_CadImport";
            this.t_CadImport.Size = new System.Drawing.Size(32, 22);
            this.t_CadImport.Text = "从CAD导入";
            this.t_CadImport.ToolTipText = "从CAD导入";
            this.t_CadImport.Click += new System.EventHandler(this.t_CadImport_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(6, 25);
            // 
            // t_Line
            // 
            this.t_Line.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_Line.Image = ((System.Drawing.Image)(resources.GetObject("t_Line.Image")));
            this.t_Line.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_Line.Name = "t_Line";
            this.t_Line.Size = new System.Drawing.Size(23, 22);
            this.t_Line.Text = "直线";
            this.t_Line.ToolTipText = "直线";
            this.t_Line.Click += new System.EventHandler(this.t_Line_Click);
            // 
            // t_Rect
            // 
            this.t_Rect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_Rect.Image = ((System.Drawing.Image)(resources.GetObject("t_Rect.Image")));
            this.t_Rect.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_Rect.Name = "t_Rect";
            this.t_Rect.Size = new System.Drawing.Size(23, 22);
            this.t_Rect.Text = "矩形";
            this.t_Rect.ToolTipText = "矩形";
            this.t_Rect.Click += new System.EventHandler(this.t_Rect_Click);
            // 
            // t_Circle
            // 
            this.t_Circle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_Circle.Image = ((System.Drawing.Image)(resources.GetObject("t_Circle.Image")));
            this.t_Circle.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_Circle.Name = "t_Circle";
            this.t_Circle.Size = new System.Drawing.Size(23, 22);
            this.t_Circle.Text = "圆形";
            this.t_Circle.ToolTipText = "圆形";
            this.t_Circle.Click += new System.EventHandler(this.t_Circle_Click);
            // 
            // t_Arc
            // 
            this.t_Arc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_Arc.Image = ((System.Drawing.Image)(resources.GetObject("t_Arc.Image")));
            this.t_Arc.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_Arc.Name = "t_Arc";
            this.t_Arc.Size = new System.Drawing.Size(23, 22);
            this.t_Arc.Text = "圆弧";
            this.t_Arc.ToolTipText = "圆弧";
            this.t_Arc.Click += new System.EventHandler(this.t_Arc_Click);
            // 
            // t_Data
            // 
            this.t_Data.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_Data.Image = ((System.Drawing.Image)(resources.GetObject("t_Data.Image")));
            this.t_Data.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_Data.Name = "t_Data";
            this.t_Data.Size = new System.Drawing.Size(23, 22);
            this.t_Data.Text = "数据";
            this.t_Data.ToolTipText = "数据";
            this.t_Data.Click += new System.EventHandler(this.t_Data_Click);
            // 
            // t_String
            // 
            this.t_String.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_String.Image = ((System.Drawing.Image)(resources.GetObject("t_String.Image")));
            this.t_String.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_String.Name = "t_String";
            this.t_String.Size = new System.Drawing.Size(23, 22);
            this.t_String.Text = "文字";
            this.t_String.ToolTipText = "文字";
            this.t_String.Click += new System.EventHandler(this.t_String_Click);
            // 
            // t_Delete
            // 
            this.t_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_Delete.Image = ((System.Drawing.Image)(resources.GetObject("t_Delete.Image")));
            this.t_Delete.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_Delete.Name = "t_Delete";
            this.t_Delete.Size = new System.Drawing.Size(23, 22);
            this.t_Delete.Text = "删除";
            this.t_Delete.ToolTipText = "删除";
            this.t_Delete.Click += new System.EventHandler(this.t_Delete_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // t_fix9
            // 
            this.t_fix9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.t_fix9.Image = ((System.Drawing.Image)(resources.GetObject("t_fix9.Image")));
            this.t_fix9.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_fix9.Name = "t_fix9";
            this.t_fix9.Size = new System.Drawing.Size(60, 22);
            this.t_fix9.Text = "步距九格";
            this.t_fix9.ToolTipText = "步距九格";
            this.t_fix9.Click += new System.EventHandler(this.t_fix9_Click);
            // 
            // t_fixHeight
            // 
            this.t_fixHeight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.t_fixHeight.Image = ((System.Drawing.Image)(resources.GetObject("t_fixHeight.Image")));
            this.t_fixHeight.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_fixHeight.Name = "t_fixHeight";
            this.t_fixHeight.Size = new System.Drawing.Size(60, 22);
            this.t_fixHeight.Text = "固定高度";
            this.t_fixHeight.Click += new System.EventHandler(this.t_fixHeight_Click);
            // 
            // tComboBox_height
            // 
            this.tComboBox_height.AutoSize = false;
            this.tComboBox_height.DropDownHeight = 100;
            this.tComboBox_height.DropDownWidth = 40;
            this.tComboBox_height.IntegralHeight = false;
            this.tComboBox_height.Items.AddRange(new object[] {
            "45",
            "60",
            "75",
            "90"});
            this.tComboBox_height.Name = "tComboBox_height";
            this.tComboBox_height.Size = new System.Drawing.Size(40, 25);
            this.tComboBox_height.Text = "45";
            this.tComboBox_height.ToolTipText = "简图高度";
            this.tComboBox_height.TextChanged += new System.EventHandler(this.tComboBox_height_TextChanged);
            // 
            // t_help
            // 
            this.t_help.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.t_help.Image = ((System.Drawing.Image)(resources.GetObject("t_help.Image")));
            this.t_help.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.t_help.Name = "t_help";
            this.t_help.Size = new System.Drawing.Size(23, 22);
            this.t_help.Text = "帮助";
            this.t_help.Click += new System.EventHandler(this.t_help_Click);
            // 
            // pictureBox3
            // 
            this.pictureBox3.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox3.Image")));
            this.pictureBox3.Location = new System.Drawing.Point(10, 28);
            this.pictureBox3.Name = "pictureBox3";
            this.pictureBox3.Size = new System.Drawing.Size(540, 270);
            this.pictureBox3.TabIndex = 0;
            this.pictureBox3.TabStop = false;
            this.pictureBox3.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox3_MouseDown);
            this.pictureBox3.MouseMove += new System.Windows.Forms.MouseEventHandler(this.pictureBox3_MouseMove);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.buttonShow);
            this.panel2.Controls.Add(this.textBoxNumber);
            this.panel2.Controls.Add(this.label5);
            this.panel2.Controls.Add(this.label4);
            this.panel2.Controls.Add(this.numericUpDown1);
            this.panel2.Controls.Add(this.label_bh);
            this.panel2.Controls.Add(this.checkBox2);
            this.panel2.Controls.Add(this.labelFormula);
            this.panel2.Controls.Add(this.label2);
            this.panel2.Controls.Add(this.textBoxRemark);
            this.panel2.Controls.Add(this.textBoxFormula);
            this.panel2.Controls.Add(this.pictureBox2);
            this.panel2.Location = new System.Drawing.Point(1, 170);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(601, 333);
            this.panel2.TabIndex = 22;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.ForeColor = System.Drawing.Color.Blue;
            this.label5.Location = new System.Drawing.Point(228, 7);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(17, 12);
            this.label5.TabIndex = 26;
            this.label5.Text = "页";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.ForeColor = System.Drawing.Color.Blue;
            this.label4.Location = new System.Drawing.Point(166, 7);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(17, 12);
            this.label4.TabIndex = 23;
            this.label4.Text = "第";
            // 
            // numericUpDown1
            // 
            this.numericUpDown1.Location = new System.Drawing.Point(183, 3);
            this.numericUpDown1.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.numericUpDown1.Name = "numericUpDown1";
            this.numericUpDown1.Size = new System.Drawing.Size(40, 21);
            this.numericUpDown1.TabIndex = 25;
            this.numericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.numericUpDown1.ValueChanged += new System.EventHandler(this.numericUpDown1_ValueChanged);
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "down.png");
            this.imageList1.Images.SetKeyName(1, "up.png");
            // 
            // DrawDiagram
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(602, 504);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.panel2);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(618, 677);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(618, 240);
            this.Name = "DrawDiagram";
            this.Text = "简图";
            this.TopMost = true;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.DrawDiagram_FormClosing);
            this.Load += new System.EventHandler(this.DrawDiagram_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown1)).EndInit();
            this.ResumeLayout(false);
        }
    }
}

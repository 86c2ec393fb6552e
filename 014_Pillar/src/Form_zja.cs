/*
 * Edits the two splice heights of one column row on a scaled drawing. Load reads the column height
 * and both heights into Jietou markers, whose X is the height in mm. Biaozhu rebuilds the labels
 * from the markers, painting maps model units to the panel, and mouse down and move select and
 * drag markers. Only the button writes the X values back, and only to the row read at load.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Publics;

namespace Pillar
{
    /// <summary>
    /// 柱筋长度：按毫米画出当前柱的两组主筋（底部/顶部节点设置为两组接头高度），
    /// 拖动接头改高度，写入柱表
    /// </summary>
    public class Form_zja : Form
    {
        public PillarSetup p_setup;
        DataGridView dgv;//柱表
        Methods met = new Methods();
        Panel panel1 = new Panel();
        int dqhs, cg;//当前行、柱高
        float bl;//显示比例
        List<Jietou> jietou = new List<Jietou>();
        List<Biaozhu> biaozhu = new List<Biaozhu>();
        /// <summary>
        /// Column names for the two heights, in the same order as jietou.
        /// </summary>
        string[] jdl = { "底部节点设置", "顶部节点设置" };

        public Form_zja(DataGridView dgv)
        {
            this.dgv = dgv;
            Text = "柱筋长度";
            ClientSize = new Size(800, 300);
            panel1.Dock = DockStyle.Fill;
            panel1.BackColor = Color.Black;
            Button button_xr = new Button { Text = "写入柱表", Dock = DockStyle.Bottom };
            Controls.Add(panel1);
            Controls.Add(button_xr);
            button_xr.Click += 写入柱表_Click;
            panel1.Paint += panel1_Paint;
            panel1.MouseDown += panel1_MouseDown;
            panel1.MouseMove += panel1_MouseMove;
            Load += Form_zja_Load;
        }

        /// <summary>读取当前行：柱高和两组接头高度</summary>
        private void Form_zja_Load(object sender, EventArgs e)
        {
            dqhs = dgv.CurrentRow.Index;
            cg = met.TextToInt("" + dgv["标高差", dqhs].Value);
            for (int i = 0; i < 2; i++)
            {
                Jietou jt = new Jietou();
                // The fixed Y lanes 600 and 1500 keep the two groups apart within the 2100 units
                // of height used for scaling.
                jt.location = new Point(met.TextToInt("" + dgv[jdl[i], dqhs].Value), 600 + i * 900);
                jietou.Add(jt);
            }
            Text = "柱筋长度 " + dgv["名称", dqhs].Value + dgv["类型", dqhs].Value;
            Biaozhu();
        }

        /// <summary>每组主筋下标两段长度，上标接头高度名称</summary>
        private void Biaozhu()
        {
            biaozhu.Clear();
            for (int i = 0; i < 2; i++)
            {
                int x = jietou[i].location.X, y = jietou[i].location.Y;
                // Each marker splits the bar into x and cg - x, with each label at its segment's
                // middle. Example: cg = 3000 and x = 500 give 500 at 250 and 2500 at 1750.
                biaozhu.Add(new Biaozhu { str = "" + x, location = new Point(x / 2, y), isLength = true, fontSize = 120 });
                biaozhu.Add(new Biaozhu { str = "" + (cg - x), location = new Point((x + cg) / 2, y), isLength = true, fontSize = 120 });
                biaozhu.Add(new Biaozhu { str = jdl[i], location = new Point(x, y - 100), fontSize = 120 });
            }
        }

        private void panel1_Paint(object sender, PaintEventArgs e)
        {
            // The scale fits max(cg, 1000) into the width less a 40 px margin, and 2100 units into
            // the height, taking the smaller. Example: an 840 × 300 panel with cg = 3000 gives
            // min(0.267, 0.143) = 0.143.
            bl = Math.Min((panel1.Width - 40f) / Math.Max(cg, 1000), panel1.Height / 2100f);
            e.Graphics.TranslateTransform(20, 0);
            e.Graphics.ScaleTransform(bl, bl);
            Pen pen = new Pen(Color.Yellow, 40);
            foreach (Jietou jt in jietou)
            {
                e.Graphics.DrawLine(pen, 0, jt.location.Y, cg, jt.location.Y);
                jt.Draw(e.Graphics);
            }
            foreach (Biaozhu bz in biaozhu) bz.Draw(e.Graphics);
            pen.Dispose();
        }

        /// <summary>点中接头即选中</summary>
        private void panel1_MouseDown(object sender, MouseEventArgs e)
        {
            // Reverses the paint transform (20 px shift, then scale) to get model units.
            Point p = new Point((int)((e.X - 20) / bl), (int)(e.Y / bl));
            foreach (Jietou jt in jietou)
            {
                jt.isSelected = false;
                jt.ContainsPoint(p);
            }
            panel1.Invalidate();
        }

        /// <summary>按住左键拖动选中接头，高度在 0 到柱高之间</summary>
        private void panel1_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left) return;
            // The height is clamped to 0..cg, then selected markers are snapped with met.ceiling
            // to a step of 10.
            int x = Math.Max(0, Math.Min(cg, (int)((e.X - 20) / bl)));
            foreach (Jietou jt in jietou)
            {
                if (jt.isSelected) jt.location.X = met.ceiling(x, 10);
            }
            Biaozhu();
            panel1.Invalidate();
        }

        private void 写入柱表_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < 2; i++) dgv[jdl[i], dqhs].Value = "" + jietou[i].location.X;
        }
    }
}

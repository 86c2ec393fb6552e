/*
 * Fills and maintains the main form's detail grid, dataGridView1. Beam results arrive as an
 * ArrayList or a DataTable, either through direct calls or from a named pipe that a background
 * loop reads. Larger inputs first pass a check driven by EssInfo, and detailTable writes the rows.
 * Each write then saves the grid, takes an undo snapshot and resets the Save, Undo and Redo
 * buttons. The grid's mouse, key, edit and menu handlers pass their events on to detailTable and
 * share the dgv, curRow, curCol and boo_New fields. SaveTemp keeps up to ten snapshots in temp,
 * and undo indexes the current one.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using System.IO.Pipes;
using DataTables;
using Publics;
using Diagram;
using Jaltenix;
using Floor;
using Tool;
using Parts;
using LANMEREX;
using Pillar;
using Wall;
using FoldedBeam;
using Wb_bangzhu;

namespace UI
{
	public partial class MainForm : System.Windows.Forms.Form
	{
		#region - - ArrayList转换到明细表 - -
        /// <summary>
        /// Writes one beam's result into the grid. The beam number nbh is the first string of
        /// arrL[0], which is either a string[] or an ArrayList whose first item is a string[]. When
        /// it matches the row the user double-clicked, the old rows can be replaced. Before that, a
        /// segmented beam also has its drawing saved as a JPG.
        /// </summary>
        void DataTableToDetailTable(ArrayList arrL)
        {
            if (arrL.Count > 0)
            {
            	if (dataGridView1.RowCount == 0)
            	{
            		MessageBox.Show("明细表没有任何行"+"\r\n"+"请记得添加行，并输入梁柱编号。","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
            		return;
            	}

            	if (Jaltenix.梁分析.分段数 > 0)
            	{
            		//梁图保存
					String[] strarr=  label1.Text.Split('》');
					
					// The label text must hold at least two '》'-separated parts, or indexing
					// strarr[1] throws. For example, "A》B》C" gives the folder
					// StartupPath\图纸输出\AB\.
					String fullPathDir= Application.StartupPath + @"\图纸输出\" +strarr[0]+strarr[1]+ "\\";
					if(! Directory.Exists(fullPathDir))
					Directory.CreateDirectory(fullPathDir);
					
					String fName=Jaltenix.梁分析.集注.Text;
					fName=BiaoZhuSB.Get_Lname(fName);
            		
			        // Text from the first "(" onward is cut off, so "KL1(2)" becomes "KL1". A "("
			        // at index 0 is left in place because ind must be greater than 0.
			        int ind=fName.IndexOf("(");
			        if(ind>0)  fName=fName.Substring(0, ind);
					
					// Replace is case-sensitive, so only the upper-case extensions are removed.
					fName=fName.Replace(".JPG", "");
					fName=fName.Replace(".PNG", "");
					fName=fName.Replace(".BMP", "");
			        
					String suffix="";
					int i=0;
					// Picks the first free file name. If KL1.jpg exists it tries KL1-1-.jpg, then
					// KL1-2-.jpg, and so on.
					while(	File.Exists(fullPathDir+ fName + suffix +".jpg") )
					{i++;suffix="-"+i+"-";}
					
					this.liangForm.保存梁图(fullPathDir+ fName + suffix +".jpg");
            	}
            	
            	// The check runs only for more than three items in LCount. State 0 runs it. Any
            	// other state stops the method, and state 3 first shows the limit message.
            	if (Jaltenix.梁分析.LCount >3)
            	{
	            	if (EssInfo.state==0)
	            	{
	            		// An exception thrown inside the check is absorbed by the empty catch, and
	            		// the method then goes on to write the rows.
	            		try
		            	{
	            			if(EssInfo.versions=="普通版")
	            			{	            				
				            	softkey sof = new softkey();
				            	int iPort = 3001;
				            	sof.ServerConnect(EssInfo.LAN_Ip,iPort);//IP地址
								sof.Ini();
				            	if(!sof.CheckKey())
								{
									MessageBox.Show("锁验证失败！！","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
									return;
								}
	            			}
	            			else
	            			{
	            				Tws twts= new Tws();	
								string sPath="";
								// Any nonzero return from FindPort is treated as a failed check.
								int iret=twts.FindPort(0,ref sPath);	
								if(iret!=0)
								{	
									MessageBox.Show("锁验证失败！！","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
									return;
								}
	            			}
		            	}
		            	catch
		            	{
		            	}
	            	}else
	            	{
	            		if(EssInfo.state==3)
	            	 		MessageBox.Show("梁计算次数达到限制次数","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
	            		return;
	            	}
            	}
            	
            	
            	DataGridView dgv=dataGridView1;            	
            	bool bo=false;
            	
	            string nbh="";
	            if (arrL[0] is ArrayList)
	            {	            	
		            ArrayList arr=(ArrayList)arrL[0];
					String[] arrs = (String[])arr[0];
					nbh=arrs[0];
				}
				else
				{
					String[] arrs = (String[])arrL[0];
					nbh = arrs[0];
				}
				
				
	            // Math.Min keeps the lookup inside the grid when curRow is past the last row.
	            // boo_New is false only after a double-click on a beam cell, so the replace prompt
	            // appears only then.
	            if (!boo_New && curRow >= 0 && String.Equals((string)dgv[0, Math.Min(curRow, dgv.RowCount-1)].Value , nbh))
            	{            	
		            // Yes replaces the rows in place. No leaves bo false, so the data is appended
		            // further down. Cancel stops without any change.
		            DialogResult dr= MessageBox.Show("将替换行号为【"+nbh+"】的行 请选择【是】【否】【取消】","提示",MessageBoxButtons.YesNoCancel,MessageBoxIcon.Asterisk);
		            if (dr == DialogResult.Yes)
		            {
		            	// Deletes the old beam's rows from curRow onward. It stops at the trailing
		            	// placeholder row, or once at least one row is removed and the next row
		            	// starts a new beam, meaning its first cell is not empty.
		            	int kk=0;
		            	while(true)
		            	{
		            		if(curRow==dgv.RowCount-1) break;
		            		dgv.Rows.RemoveAt(curRow);
		            		kk++;
		            		if (dgv[0, curRow].Value != null && (string)dgv[0, curRow].Value != "")
		            			if(kk>=1) break;
		            	}
		            	// Inserts one blank row per arrL item at curRow, and the curRow overload
		            	// then fills them in place. The beam form's TuFile is passed only for an
		            	// unsegmented beam.
		            	dgv.Rows.Insert(curRow, arrL.Count);
		            	detailTable.ArrayListToDetailTable(dgv, arrL, Jaltenix.梁分析.分段数 > 0?null:liangForm.TuFile, curRow);
		            	bo=true;
		            	// Setting boo_New stops a second transfer from replacing the same rows
		            	// again until the next double-click.
		            	boo_New=true;
		            }
		            else if (dr == DialogResult.Cancel)
		            return;
            	}
            	
            	if(!bo) detailTable.ArrayListToDetailTable(dgv, arrL, Jaltenix.梁分析.分段数 > 0?null:liangForm.TuFile);
            	
            	
            	// The grid is saved right after the write, which is why Save is disabled, and the
            	// new state becomes an undo snapshot.
            	SaveDataGridView(dataGridView1, "");
		    	button_Save.Enabled = false;
		    	
		    	SaveTemp();
            	button_Undo.Enabled = true;
            	button_Rework.Enabled = false;                
            }
        }
		#endregion
		
		#region - - DataTable转换到明细表 - -
        /// <summary>
        /// Writes a DataTable into the grid with no check and no replace prompt. An empty table
        /// does nothing.
        /// </summary>
        void DataTableToDetailTable1(DataTable dt)
        {
            if (dt.Rows.Count > 0)
            {
            	if (dataGridView1.RowCount == 0)
            	{
            		MessageBox.Show("明细表没有任何行"+"\r\n"+"请记得添加行，并输入梁柱编号。","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
            		return;                        
            	}
            	detailTable.ToDetailTable(dataGridView1, dt, null);            	
            	
            	SaveDataGridView(dataGridView1, "");
		    	button_Save.Enabled = false;
		    	
		    	SaveTemp();
            	button_Undo.Enabled = true;
            	button_Rework.Enabled = false;
            }
        }
		#endregion
	
		#region - - ArrayList转换到明细表 - -
        /// <summary>
        /// Appends an ArrayList to the grid. The empty-grid check and the EssInfo check apply only
        /// when there are more than 20 items. Shorter lists go straight to detailTable.
        /// </summary>
        void DataTableToDetailTable2(ArrayList arrL)
        {
            if (arrL.Count > 0)
            {
            	if(arrL.Count>20)
            	{
            		if (dataGridView1.RowCount == 0)
            		{
            			MessageBox.Show("明细表没有任何行"+"\r\n"+"请记得添加行，并输入梁柱编号。","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
            			return;
            		}
            		
            		if (EssInfo.state==0)
	            	{
	            		try
		            	{
		            		if(EssInfo.versions=="普通版")
	            			{
		            			
				            	softkey sof = new softkey();
				            	int iPort = 3001;
				            	sof.ServerConnect(EssInfo.LAN_Ip,iPort);//IP地址
								sof.Ini();
				            	if(!sof.CheckKey())
								{
									MessageBox.Show("锁验证失败！！","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
									return;
								}
	            			}
	            			else
	            			{
	            				Tws twts= new Tws();	
								string sPath="";
								int iret=twts.FindPort(0,ref sPath);	
								if(iret!=0)
								{	
									MessageBox.Show("锁验证失败！！","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
									return;
								}
	            			}
		            	}
		            	catch
		            	{
		            	}
	            	}else
	            	{
	            		if(EssInfo.state==3)
	            	 		MessageBox.Show("梁计算次数达到限制次数","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
	            		return;
	            	}
	            }
            	
		        
            	detailTable.ArrayListToDetailTable(dataGridView1, arrL, null);
		    	
            	SaveDataGridView(dataGridView1, "");
	    		button_Save.Enabled = false;
            	
            	SaveTemp();
            	button_Undo.Enabled = true;
            	button_Rework.Enabled = false;
            }
        }
		#endregion
		
		#region - - 管道符 - -
        /// <summary>
        /// Never returns, so it must run off the UI thread, and Invoke hands each message back to
        /// that thread. Each pass opens a fresh inbound pipe named "PipeTest" (up to 3 instances)
        /// and waits for one client. It reads one ArrayList into the shared inout_arrL field and
        /// runs Receive synchronously. Any failure, such as a rejected type or a bad cast, is
        /// caught, and the loop opens a new pipe.
        /// </summary>
        void StartPipeServer()
        {
            while (true)
            {
                try
                {
                    using (NamedPipeServerStream pipeServer = new NamedPipeServerStream("PipeTest", PipeDirection.In, 3))
                    {
                        pipeServer.WaitForConnection();
                        BinaryFormatter serializer = new BinaryFormatter();
                        // Without this binder, the formatter would resolve whatever types the
                        // stream names.
                        serializer.Binder = new PipeBinder();
                        inout_arrL= ( ArrayList )serializer.Deserialize(pipeServer) ;
		                this.Invoke(new MethodInvoker(Receive));
                    }
                }
                catch
                { }
            }
        }
        
        // 只允许管道数据中出现的简单类型
        sealed class PipeBinder : SerializationBinder
        {
        	/// <summary>
        	/// Resolves the type without throwing. It returns only the seven listed types, and
        	/// anything else, including a name that cannot be resolved, throws and aborts the
        	/// Deserialize call.
        	/// </summary>
        	public override Type BindToType(string assemblyName, string typeName)
        	{
        		Type t = Type.GetType(typeName + ", " + assemblyName, false);
        		if (t == typeof(ArrayList) || t == typeof(string) || t == typeof(string[])
        		    || t == typeof(object[]) || t == typeof(int) || t == typeof(double) || t == typeof(bool))
        			return t;
        		throw new SerializationException("Type not allowed: " + typeName);
        	}
        }
        
        /// <summary>
        /// Runs on the UI thread with the list that StartPipeServer just read. The empty-grid and
        /// EssInfo checks apply only above 10 items. The list is cleared only after a successful
        /// write, and the next pipe message replaces the field anyway.
        /// </summary>
        void Receive()
        {
        	if (inout_arrL.Count>0)
        	{
        		if(inout_arrL.Count>10)
            	{
            		if (dataGridView1.RowCount == 0)
            		{
            			MessageBox.Show("明细表没有任何行"+"\r\n"+"请记得添加行，并输入梁柱编号。","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
            			return;
            		}
            		
            		if (EssInfo.state==0)
	            	{
	            		try
		            	{
	            			if(EssInfo.versions=="普通版")
	            			{	            				
				            	softkey sof = new softkey();
				            	int iPort = 3001;
				            	sof.ServerConnect(EssInfo.LAN_Ip,iPort);//IP地址
								sof.Ini();
				            	if(!sof.CheckKey())
								{
									MessageBox.Show("锁验证失败！！","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
									return;
								}
	            			}
	            			else
	            			{
	            				Tws twts= new Tws();	
								string sPath="";
								int iret=twts.FindPort(0,ref sPath);	
								if(iret!=0)
								{	
									MessageBox.Show("锁验证失败！！","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
									return;
								}
	            			}
		            	}
		            	catch
		            	{
		            	}
	            	}else
	            	{
	            		if(EssInfo.state==3)
	            	 		MessageBox.Show("梁计算次数达到限制次数","提示",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
	            		return;
	            	}
	            }
        		
        		
            	DataGridView dgv=dataGridView1;
	            detailTable.ArrayListToDetailTable(dgv, inout_arrL, null);
								
	            SaveDataGridView(dataGridView1, "");
	    		button_Save.Enabled = false;
	    		
	    		SaveTemp();
            	button_Undo.Enabled = true;
            	button_Rework.Enabled = false;
            	
            	inout_arrL.Clear();
            }
        }
		#endregion
        
		/// <summary>
		/// On the detail and material tabs, Enter goes to detailTable.Keys_Enter and returning true
		/// stops the grid's own Enter handling. Delete only marks the grid as changed and is then
		/// processed as usual.
		/// </summary>
		protected override bool ProcessCmdKey(ref System.Windows.Forms.Message msg, Keys keyData)
        {
            if (tabControl1.SelectedTab.Name== "tabPage_MX"  || tabControl1.SelectedTab.Name== "tabPage_CL")
            {            	
            	if(keyData==Keys.Enter)
            	{
            		detailTable.Keys_Enter();
                     return true;
            	}
            	else if(keyData==Keys.Delete)
            	{
            		button_Save.Enabled = true;	
            	}   	
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }
        
		/// <summary>
		/// edit.ShortcutKey returns true when a Ctrl shortcut changed the grid, and only then is a
		/// snapshot taken. After Ctrl+D, Number10 is cleared unless Fzblgg is set, and Number12 and
		/// Number13 are cleared unless Fzblgs is set.
		/// </summary>
		void dataGridView1_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if(e.Control)
			{
			    if(edit.ShortcutKey(e, dgv, curRow, t_setup.Lb_hg))
			    {				    
		    		if(e.KeyCode ==Keys.D)
		    		{
						if(!t_setup.Fzblgg)
						{    						
							dataGridView1["Number10", curRow].Value="";
						}	
						
						if(!t_setup.Fzblgs)
						{    						
							dataGridView1["Number12", curRow].Value="";
							dataGridView1["Number13", curRow].Value="";
						}	
		    		}
				    SaveTemp();
		    		button_Undo.Enabled = true;
		    		button_Rework.Enabled = false;
				    button_Save.Enabled = true;				                
			    }
			}
		}

		void dataGridView1_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
		{			
			// Every cell paint also redraws an open diagram window, so the diagram follows grid
			// scrolling and edits.
			if(sender==detailTable.dgv) detailTable.dgv_CellPainting(e);
			if(drawDiagram!=null && !drawDiagram.IsDisposed)
				drawDiagram.FormPaint();
		}

		void MainForm_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Plays the .wav named after the typed character, with "." mapped to the file 点.wav.
			// Characters with no file stay silent.
			if (!t_setup.Kqyybb) return;
			string st=e.KeyChar.ToString();
			if(st==".") st="点";
			string  suonyinPath = Application.StartupPath + @"\语音播报\"+ st +".wav";
			if (File.Exists(suonyinPath))
            {
                player.SoundLocation =suonyinPath;
            	player.LoadAsync();
                player.Play();
            }
		}

		void splitContainer1_SplitterMoved(object sender, System.Windows.Forms.SplitterEventArgs e)
		{
			// Stores the splitter position in the settings object.
			t_setup.Fgkkd = splitContainer1.SplitterDistance;
		}
		
		void dataGridView_CellEndEdit(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
		{			
			// detailTable processes every finished edit, but undo snapshots are taken only for
			// dataGridView1.
			detailTable.dgv_CellEndEdit(e.RowIndex, e.ColumnIndex);					
			if((DataGridView)sender==dataGridView1)
			{
				SaveTemp();
		    	button_Undo.Enabled = true;
				button_Rework.Enabled = false;
			}
		}

		void dataGridView1_CellValueChanged(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
		{
			button_Save.Enabled = true;
		}	

		void dataGridView_CellDoubleClick(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
		{			
		    // dgv, curRow and curCol are shared with the transfer and menu code, so they are set
		    // before the row check.
		    dgv=(DataGridView)sender;
			curRow=e.RowIndex;
		    curCol=e.ColumnIndex;
			if (curRow < 0) return;

			// A beam cell holds its beam data in the Number8 Tag. The object returned by
			// DepthClone of that Tag is loaded into the beam form, and clearing boo_New arms the
			// replace prompt in DataTableToDetailTable.
			if (e.ColumnIndex == 0 && dgv["Number8", curRow].Tag != null)
		    {
				if (liangForm == null || liangForm.IsDisposed)
          		{
          			梁ToolStripMenuItem_Click(null, null);
			    }
			    else
			    {
			    	liangForm.WindowState = FormWindowState.Maximized;
			    }
			    object ob =Jaltenix.梁分析.DepthClone(dgv["Number8", curRow].Tag);
		    	liangForm.TuFile=ob;
		    	boo_New=false;
		    }		    
		    else if(e.ColumnIndex == 1 && dgv["截面尺寸", curRow].Value!=null 
		            && dgv["截面尺寸", curRow].Value.ToString() !="" )
		    {
		    	// Packs the values for DrawDiagram.SetShapes. These are the section, the top and
		    	// bottom bars, the top level, a value that defaults to "45", the row index and the
		    	// beam number.
		    	String[] ssDD=new String[7];
		    	ssDD[0]=dgv["截面尺寸", curRow].Value.ToString();
		    	ssDD[1]=Convert.ToString(dgv["上部通长", curRow].Value);
		    	ssDD[2]=Convert.ToString(dgv["下部通长", curRow].Value);
		    	ssDD[3]=Convert.ToString(dgv["梁顶标高", curRow].Value);
		    	ssDD[4]="45";
		    	ssDD[5]=curRow+"";
		    	ssDD[6]=Convert.ToString(dgv["梁编号", curRow].Value);
		    	if(dgv["Number8", curRow].Value != null  && dgv["Number8", curRow].Value.ToString() !="" )
		    	{
		    		String st=dgv["Number8", curRow].Value.ToString();
		    		String[] strg=st.Split(';');		    		
		    		// Uses the first ';'-separated part of Number8, but never less than 45. For
		    		// example, "30;…" gives "45" and "60;…" gives "60".
		    		ssDD[4]=Math.Max(met.IsNumeric(strg[0]),45)+"";
		    	}
		    	if (drawDiagram == null || drawDiagram.IsDisposed)
          		{
          			drawDiagram =new DrawDiagram(dgv);
		    		drawDiagram.t_setup=t_setup;
            	    drawDiagram.Show();
			    }
			    else
			    {
			    	drawDiagram.WindowState=FormWindowState.Normal;
			    	drawDiagram.Activate();
			    }
			    drawDiagram.SetShapes(ssDD);
			    drawDiagram.FormPaint();
		    }		    
		}

		void dataGridView_CellMouseDown(object sender, System.Windows.Forms.DataGridViewCellMouseEventArgs e)
		{
			comboBox1.Hide();

		    dgv=(DataGridView)sender;
			curRow=e.RowIndex;
		    curCol=e.ColumnIndex;
			
		    // A right-click on a data row builds the menu for that cell and shows it at the
		    // cursor. Any other click goes to detailTable.
		    if(e.Button == System.Windows.Forms.MouseButtons.Right && e.RowIndex >= 0)
		    {
		    	detailTable.ShowContextMenuStrip(contextMenuStrip1, e, curRow, curCol);
				contextMenuStrip1.Show(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y);
		    }
		    else
		    {
		    	detailTable.dgv_CellMouseDown(e.RowIndex, e.ColumnIndex, e.X, e.Y);
		    	
		    	// RowCount minus one leaves out the blank new-row line, so 11 grid rows show 10.
		    	// The row number is shown from 1.
		    	toolStripStatusLabel1.Text="总行数："+(dgv.RowCount-1)+"  "+"第"+(curRow+1)+"行（加密区用黑色高亮显示）";		
		    }
		}

		// Mono raises no CellMouseDown on a row header: its mouse down there goes to the handler above.
		void dataGridView_MouseDown(object sender, MouseEventArgs e)
		{
			// Type.GetType("Mono.Runtime") is non-null only on Mono. The row-header hit is then
			// forwarded with column index -1.
			DataGridView.HitTestInfo hit = ((DataGridView)sender).HitTest(e.X, e.Y);
			if (hit.Type == DataGridViewHitTestType.RowHeader && Type.GetType("Mono.Runtime") != null)
				dataGridView_CellMouseDown(sender, new DataGridViewCellMouseEventArgs(-1, hit.RowIndex, e.X, e.Y, e));
		}

		void dataGridView_RowHeightChanged(object sender, DataGridViewRowEventArgs e)
		{
			detailTable.RowHeightChanged(dgv, e);
		}

		void contextMenuStrip1_ItemClicked(object sender, System.Windows.Forms.ToolStripItemClickedEventArgs e)
		{
			contextMenuStrip1.Close();
			
			// Every item other than search-and-replace is passed by its text to LiaoBiaoBianJi. A
			// snapshot follows only when the current grid is dataGridView1.
			if (e.ClickedItem.Text == "查找替换")
		    {
				Tool.SeekReplaceForm seek = new SeekReplaceForm(dgv);
				seek.t_setup=t_setup;	    	
		    	seek.Show();
		    } 
		    else
		    {		    	
		    	detailTable.LiaoBiaoBianJi(e.ClickedItem.Text, curRow, curCol, checkBox1);
		    }
		    
          	if(dgv.Name=="dataGridView1")
		    {
				SaveTemp();
		    	button_Undo.Enabled = true;
		    	button_Rework.Enabled = false;
				button_Save.Enabled = true;
			}
		}		

		void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Switching tabs changes which grid the shared dgv and detailTable act on.
			if(tabControl1.SelectedTab.Name== "tabPage_CL")
			{
				dgv=dataGridView2;
				detailTable.CurrentDataGridView(dgv, 16);			
			}
			else if(tabControl1.SelectedTab.Name== "tabPage_MX")
			{
				dgv=dataGridView1;
				detailTable.CurrentDataGridView(dgv, 16);
			}
			else if(tabControl1.SelectedTab.Name== "tabPage_QESG")
			{
				DataTable dt =new DataTable();
				doc.t_setup=t_setup;
				// The summary tab is rebuilt from dataGridView1 each time it is selected.
				dt=doc.WeightStatistics("", met.DataGridViewToDataTable(dataGridView1));				
				ToCover(dt);
			}
		}		

		void tabControl2_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (tabControl2.SelectedTab.Name=="tabPage_QEPC")
            {
            	// The tree is rebuilt from dataGridView1 each time that tab is selected.
            	ShowTreeView2(treeView2, dataGridView1);
            }
		}

		void pictureBox1_DoubleClick(object sender, EventArgs e)
		{
			string str= met.Open(Application.StartupPath+@"\image", "PNG文件(*.png)|*.png|JPG文件(*.jpg)|*.jpg|位图文件(*.BMP)|*.bmp|所有文件(*.*)|*.*","导入单位名称");
			// met.Open returns an empty string when nothing is chosen. Otherwise the image is
			// shown and its path is kept in the settings.
			if(str!="")
			{
				pictureBox1.Image = Image.FromFile(str);
				t_setup.Fmdwmc= str;
			}
		}
		
		void label17_MouseClick(object sender, MouseEventArgs e)
		{
			if (e.Button == System.Windows.Forms.MouseButtons.Right)
		    {
				String st=Publics.InputBox1.ShowInputBox("输入密码","验证密码","");
				// A right-click prompts for input. When it matches and textBox_ldbh holds
				// "GRID1010", columns 3 to 7 of the current grid are toggled.
				if(st=="<PASSWORD>" && textBox_ldbh.Text=="GRID1010")
				{
					bool  bo=false;
					// The state of column 3 decides the direction: if it is hidden, all five
					// columns are shown, and otherwise all five are hidden.
					if(!dgv.Columns[3].Visible) bo=true;
					for (int i = 3; i <8; i++) {
						dgv.Columns[i].Visible=bo;
					}
				}
		    }
		}

		void textBox_bz_Validating(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// The remark is copied into the settings and into liaobiao when the text box is
			// validated.
			t_setup.Lb_fmbz=textBox_bz.Text;
			liaobiao.fmbz=t_setup.Lb_fmbz;
			button_Save.Enabled = true;
		}
		
		void button_Save_Click(object sender, System.EventArgs e)
		{
			SaveDataGridView(dataGridView1, "");
			button_Save.Enabled = false;
		}
		
		/// <summary>
		/// Pushes an undo snapshot. Each entry holds the grid as a DataTable, a Hashtable from row
		/// index to that row's Number8 Tag, and the first visible row. Entries after undo are first
		/// dropped, so for example 5 entries with undo=2 become 3 before the push, then 4 with
		/// undo=3.
		/// </summary>
		void SaveTemp()
		{
		    while (temp.Count-1>undo)
		    {
		        temp.RemoveAt(temp.Count - 1);
		    }
		    
		    ArrayList arr = new ArrayList();
		    arr.Add(met.DataGridViewToDataTable(dataGridView1));
		    
		    Hashtable ht1 = new Hashtable();
			// The last row is the blank new-row line and is skipped.
			for (int i = 0; i < dataGridView1.RowCount - 1; i++)
			{
				if (dataGridView1["Number8", i].Tag != null)
				{
					ht1.Add(i, dataGridView1["Number8", i].Tag);
				}
			}
			arr.Add(ht1);
			
			arr.Add(dataGridView1.FirstDisplayedScrollingRowIndex);
			
		    temp.Add(arr);
		    // Only the 10 newest snapshots are kept. The oldest is removed first, and undo then
		    // points at the entry just added.
		    if (temp.Count > 10)
		        temp.RemoveAt(0);
		    undo = temp.Count - 1;
		}
	}
}

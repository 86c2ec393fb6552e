/*
 * Shows the floor settings in a property grid and blocks mouse-wheel messages across the
 * application while the form is open. On closing, the fields kzdj and tqd are first restored from
 * the saved settings file, and the settings are then written back to it.
 */
using System;
using System.Windows.Forms;
using Publics;

namespace Floor
{
    public partial class FloorSetupForm : Form, IMessageFilter
    {
        public FloorSetup f_setup;
        public GlobalSetup g_setup;
        Methods met = new Methods(); 
        bool boo_mouse;
        public FloorSetupForm()
        {
            InitializeComponent();
        }
        public bool PreFilterMessage(ref Message m)
        {
            // Returning true drops the message before any control sees it; after closing sets
            // boo_mouse, the filter lets the wheel through again.
            if (!boo_mouse && m.Msg == 0x20A) // WM_MOUSEWHEEL
                return true;
            return false;
        }
        private void FloorSetupForm_Load(object sender, EventArgs e)
        {
            Application.AddMessageFilter(this);
            boo_mouse = false;
            this.propertyGrid1.SelectedObject = f_setup;
           
        }

        private void FloorSetupForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            FloorSetup f;
            object obj=met.BinaryDeserialize(EssInfo.dqszPath+"FloorSetup.set");
            if (obj != null)
            {
                f = (FloorSetup)obj;
                // These two fields are taken from the saved file, overwriting any edits made in
                // the grid; without a saved file, everything is saved as edited.
                f_setup.kzdj = f.kzdj;
                f_setup.tqd = f.tqd;
            }
            met.BinarySerialize(EssInfo.dqszPath + "FloorSetup.set", f_setup);
            boo_mouse = true;
        }
    }
}

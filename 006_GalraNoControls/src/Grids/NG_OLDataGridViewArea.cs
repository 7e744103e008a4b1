/*
 * Pairs a HeaderStrip, whose label holds the title, with an NG_OLDataGridView filling the rest,
 * and exposes both child controls and the title text. On load it gives any parent 3 pixels of
 * padding above and below.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    public partial class NG_OLDataGridViewArea : UserControl
    {
        public NG_OLDataGridViewArea()
        {
            InitializeComponent();
        }

        public NG_OLDataGridView GridView
        {
            get
            {
                return messageList1;
            }
        }

        private void MessageArea_Load(object sender, EventArgs e)
        {
            if (this.Parent != null)
                this.Parent.Padding = new Padding(0, 3, 0, 3);
        }

        public HeaderStrip HeaderStrip
        {
            get { return headerStrip1; }
        }

        public string Title
        {
            get { return toolStripLabel1.Text; }
            set { toolStripLabel1.Text = value; }
        }
    }
}

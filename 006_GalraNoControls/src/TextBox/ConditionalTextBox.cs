/*
 * Declares a class whose private InitializeComponent assigns a new Container to components.
 */
using System.Windows.Forms;
using System.ComponentModel;


namespace GalraNo.Controls.TextBox
{
    class ConditionalTextBox
    {
        private IContainer components;

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

    }

}

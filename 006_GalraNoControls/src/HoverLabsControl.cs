/*
 * Host control that adds a given control as its child and hides parts of that control's immediate
 * children by name. A SplitContainer child has its SplitterPanels hidden once one containing a
 * ToolStrip named RESULTSPAGE_TOOLSTRIPDETAIL has been seen. A Panel named PNLTOOLSTRIP is hidden
 * along with its nested PNLFILTERTOOLSTRIP and PNLMANAGEFILTERTOOLSTRIP panels. Names are compared
 * after ToUpper, so matching ignores case.
 */
using System.Windows.Forms;

namespace GalraNo.Controls
{
    public class HoverLabsControl : UserControl
    {
        public HoverLabsControl(Control c)
        {
            this.Controls.Add(c);

            // Declared outside the loops and never reset, so once false every later SplitterPanel,
            // including those in later SplitContainers, is hidden too.
            bool isVisible = true;
            foreach (Control tempC in c.Controls)
            {
                //hide tool strip if necessary
                if (tempC is SplitContainer)
                {
                    foreach (Control tempSplit in tempC.Controls)
                    {
                        if (tempSplit is SplitterPanel)
                        {
                            foreach (Control tempPanel in tempSplit.Controls)
                            {
                                if (tempPanel is ToolStrip && tempPanel.Name.ToUpper() == "RESULTSPAGE_TOOLSTRIPDETAIL")
                                {
                                    isVisible = false;
                                }
                            }
                            // E.g. a matching ToolStrip in Panel1 hides both Panel1 and Panel2,
                            // while one only in Panel2 leaves Panel1 visible and hides Panel2.
                            tempSplit.Visible = isVisible;
                        }
                    }
                }
                //hide tool strip panels if necessary
                if (tempC is Panel && tempC.Name.ToUpper() == "PNLTOOLSTRIP")
                {
                    // The inner filter panels are hidden explicitly as well, so they stay hidden
                    // even if this outer panel is later shown again.
                    tempC.Visible = false;                    

                    foreach (Control tempPanelFilter in tempC.Controls)
                    {
                        if (tempPanelFilter is Panel && tempPanelFilter.Name.ToUpper() == "PNLFILTERTOOLSTRIP")
                        {
                            tempPanelFilter.Visible = false;

                            foreach (Control tempPanelManageFilter in tempPanelFilter.Controls)
                            {
                                if (tempPanelManageFilter is Panel && tempPanelManageFilter.Name.ToUpper() == "PNLMANAGEFILTERTOOLSTRIP")
                                {
                                    tempPanelManageFilter.Visible = false;
                                }
                            } 
                        }
                    }
                }
            }
        }
    }
}

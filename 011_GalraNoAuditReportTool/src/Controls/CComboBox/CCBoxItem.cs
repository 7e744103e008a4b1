/*
 * A name/value pair for a combo box item, whose ToString writes both parts.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Controls.CComboBox
{
    public class CCBoxItem
    {
        #region Private Fields
        private Int32 val;
        private String name;
        #endregion

        #region Public Field Properties
        public Int32 Value
        {
            get
            {
                return val;
            }
            set
            {
                this.val = value;
            }
        }

        public String Name
        {
            get
            {
                return name;
            }
            set
            {
                name = value;
            }
        }
        #endregion

        #region Constructors
        /// <summary>
        /// Leaves Name null and Value 0.
        /// </summary>
        public CCBoxItem()
        {
        }

        /// <summary>
        /// Arguments come in the order name, then value, which is the reverse of the field order.
        /// </summary>
        public CCBoxItem(String name, Int32 val)
        {
            this.name = name;
            this.val = val;
        }
        #endregion

        /// <summary>
        /// For example, new CCBoxItem("Alpha", 3) gives name: 'Alpha', value: 3. A default item
        /// gives name: '', value: 0, because String.Format writes null as empty.
        /// </summary>
        public override string ToString()
        {
            return String.Format("name: '{0}', value: {1}", name, val);
        }
    }
}

/*
 * Adds a TextBox helper that waits for a delay and reports whether the text is the same
 * afterwards.
 */
using System;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Common
{
    public static class UIExtensionMethods
    {
        /// <summary>
        /// Compares only the text before and after the delay. For example, with 500 ms, text typed
        /// and then deleted within that time still counts as unchanged.
        /// </summary>
        public static async Task<bool> GetIdle(this TextBox txb, int milisecond)
        {
            string txt = txb.Text;
            await Task.Delay(milisecond);
            return txt == txb.Text;
        }
    }
}

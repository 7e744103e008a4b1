using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    /// <summary>
    /// Lists the open log files with check boxes. OK marks the checked files for reloading (REF)
    /// or removal (DEL) in NGLogViewerBase.fileMetaDataList; Cancel marks nothing and, for a
    /// removal, clears NGLogViewerBase.deleteFiles.
    /// </summary>
    public class FileList : Form
    {
        public enum popupFunction
        {
            REF,
            DEL
        }

        private readonly popupFunction function;
        private readonly CheckedListBox fileListBox = new CheckedListBox();
        private readonly Button btnOK = new Button();
        private readonly Button btnCancel = new Button();

        public FileList(popupFunction function)
        {
            this.function = function;

            Text = function == popupFunction.REF ? "Select File(s) to Refresh" : "Select File(s) to Remove";
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            ClientSize = new Size(480, 260);

            fileListBox.CheckOnClick = true;
            fileListBox.SetBounds(8, 8, 464, 208);
            fileListBox.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            foreach (fileMetaData fmd in NGLogViewerBase.fileMetaDataList)
            {
                fileListBox.Items.Add(string.Format("{0} ({1} rows) - {2}", fmd.fileName, fmd.RowCount, fmd.filePath), fmd.checkedFlag);
            }

            btnOK.Text = "OK";
            btnOK.DialogResult = DialogResult.OK;
            btnOK.SetBounds(316, 226, 75, 24);
            btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnOK.Click += btnOK_Click;
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.SetBounds(397, 226, 75, 24);
            btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnCancel.Click += btnCancel_Click;

            AcceptButton = btnOK;
            CancelButton = btnCancel;
            Controls.AddRange(new Control[] { fileListBox, btnOK, btnCancel });
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < NGLogViewerBase.fileMetaDataList.Count; i++)
            {
                fileMetaData fmd = NGLogViewerBase.fileMetaDataList[i];
                fmd.checkedFlag = fileListBox.GetItemChecked(i);
                if (function == popupFunction.REF)
                    fmd.refreshFlag = fmd.checkedFlag;
                else
                    fmd.deleteFlag = fmd.checkedFlag;
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            if (function == popupFunction.DEL)
                NGLogViewerBase.deleteFiles = false;
        }
    }
}

using System.Collections.Generic;
using System.Linq;

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    /// <summary>
    /// One open log file: its names, load order and the flags the file dialogs set.
    /// </summary>
    public class fileMetaData
    {
        private readonly List<FileData> logData;

        public fileMetaData(List<FileData> logData)
        {
            this.logData = logData;
        }

        public string fullFileName { get; set; }

        public string fileName { get; set; }

        public string filePath { get; set; }

        public int fileIDX { get; set; }

        public bool refreshFlag { get; set; }

        public bool deleteFlag { get; set; }

        public bool checkedFlag { get; set; }

        /// <summary>
        /// The rows of this file in the grid's list.
        /// </summary>
        public int RowCount
        {
            get { return logData.Count(x => x.fileName == fullFileName); }
        }
    }
}

using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    /// <summary>
    /// The tool strip's button images, drawn in code (the control has no .resx): a coloured tile
    /// with a short mark per button, looked up by the designer's resource name.
    /// </summary>
    internal class ToolbarImages
    {
        private static readonly Dictionary<string, KeyValuePair<string, Color>> marks = new Dictionary<string, KeyValuePair<string, Color>>
        {
            { "tsBtn_LoadNewLog.Image", new KeyValuePair<string, Color>("O", Color.SteelBlue) },
            { "tsBtn_AddLogToGrid.Image", new KeyValuePair<string, Color>("+", Color.SteelBlue) },
            { "tsBtn_Refresh.Image", new KeyValuePair<string, Color>("R", Color.SeaGreen) },
            { "tsBtn_RemoveFiles.Image", new KeyValuePair<string, Color>("-", Color.IndianRed) },
            { "tsBtn_ClearGrid.Image", new KeyValuePair<string, Color>("C", Color.IndianRed) },
            { "tsBtn_ExportToExcel.Image", new KeyValuePair<string, Color>("X", Color.ForestGreen) },
            { "tsBtn_ExportToText.Image", new KeyValuePair<string, Color>("T", Color.DimGray) },
            { "tsBtn_ExportToCSV.Image", new KeyValuePair<string, Color>(",", Color.DimGray) },
            { "tsBtn_SaveCustomFilter.Image", new KeyValuePair<string, Color>("S", Color.DarkGoldenrod) },
            { "tsBtn_LoadCustomFilter.Image", new KeyValuePair<string, Color>("L", Color.DarkGoldenrod) }
        };

        public object GetObject(string name)
        {
            KeyValuePair<string, Color> mark;
            if (!marks.TryGetValue(name, out mark))
                return null;

            Bitmap image = new Bitmap(16, 16);
            using (Graphics g = Graphics.FromImage(image))
            using (Brush tile = new SolidBrush(mark.Value))
            using (Font font = new Font(FontFamily.GenericSansSerif, 8F, FontStyle.Bold, GraphicsUnit.Pixel))
            using (StringFormat centre = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
            {
                g.SmoothingMode = SmoothingMode.AntiAlias;
                g.FillRectangle(tile, 1, 1, 14, 14);
                g.DrawString(mark.Key, font, Brushes.White, new RectangleF(0, 0, 16, 16), centre);
            }
            return image;
        }
    }
}

/*
 * Lists six named mask formats, with Custom as the zero default.
 */
using System;
using System.Resources;
using System.Windows.Forms;

namespace GalraNo.Controls
{
    public enum MaskFormat
    {
        Custom,
        Date,
		Time,
		DateTime,
		SSN,
		Phone
    }
}

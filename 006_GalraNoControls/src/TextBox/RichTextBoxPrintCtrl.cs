using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Printing;
using GalraNo.Util;

namespace GalraNo.Controls.TextBox
{
    /// <summary>
    /// A RichTextBox that supports printing.
    /// </summary>
    public class RichTextBoxPrintCtrl : RichTextBox
    {
     // Constants
        const int WM_USER           = 0x0400;
        const int EM_FORMATRANGE    = WM_USER + 57;
        
        // Converts hundredths of an inch to twips.
        const double anInch = 14.4;

    // Render the contents of the RichTextBox for printing
    //	Return the last character printed + 1 (printing start from this point for next page)
		public int Print(int charFrom, int charTo, PrintPageEventArgs e) 
		{	
            
			//Calculate the area to render and print				
			RECT rectToPrint;			
			// Bounds arrive in hundredths of an inch; times 14.4 gives the twips EM_FORMATRANGE
			// expects, so a margin of 100 becomes 1440 twips.
			rectToPrint.top    = (int)(e.MarginBounds.Top * anInch);
			rectToPrint.bottom = (int)(e.MarginBounds.Bottom * anInch);
			rectToPrint.left   = (int)(e.MarginBounds.Left * anInch);
			rectToPrint.right  = (int)(e.MarginBounds.Right * anInch);
											
			//Calculate the size of the page
			RECT rectPage;			
			rectPage.top    = (int)(e.PageBounds.Top * anInch);
			rectPage.bottom = (int)(e.PageBounds.Bottom * anInch);
			rectPage.left   = (int)(e.PageBounds.Left * anInch);
			rectPage.right  = (int)(e.PageBounds.Right * anInch);
			
			// The Graphics object must not be drawn on until ReleaseHdc below returns this handle.
			IntPtr hdc = e.Graphics.GetHdc();
			
			GalraNo.Util.FORMATRANGE fmtRange;
			fmtRange.chrg.cpMax = charTo;				//Indicate character from to character to 
			fmtRange.chrg.cpMin = charFrom;
			fmtRange.hdc = hdc;                    //Use the same DC for measuring and rendering
			fmtRange.hdcTarget = hdc;              //Point at printer hDC
			fmtRange.rc = rectToPrint;             //Indicate the area on page to print
			fmtRange.rcPage = rectPage;            //Indicate size of page

			int res = 0;
			
			IntPtr lparam    = IntPtr.Zero;
			IntPtr wparam    = IntPtr.Zero;
            
			// A nonzero wParam renders the range; zero would only measure it.
			wparam = new IntPtr(1);

			//Get the pointer to the FORMATRANGE structure in memory
			lparam = Marshal.AllocCoTaskMem(Marshal.SizeOf(fmtRange));
			// false: the block is freshly allocated, so there is no old structure to free first.
			Marshal.StructureToPtr(fmtRange, lparam, false);
			
			//Send the rendered data for printing 
            res = GalraNo.Util.LibWrapper.SendMessage(this.Handle, EM_FORMATRANGE, ref wparam, lparam);

			//Free the block of memory allocated
			Marshal.FreeCoTaskMem(lparam);
			
			//Release the device context handle obtained by a previous call
			e.Graphics.ReleaseHdc(hdc);
			
			// Index of the first character not printed; keep printing pages while it is below the
			// text length, passing it back as charFrom.
			return res;

 		}
	}
}

/*
 * Declares a COM interface with a fixed GUID and explicit dispatch IDs for its five members.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.Controls.WordViewer
{
    [Guid("6584E260-6B53-4316-976E-7B9F81ABD50D")]
    public interface NGWordViewerComIface
    {
        /// <summary>
        /// errorMsg is passed by reference, so the callee can write text back.
        /// </summary>
        [DispId(1)]
        bool LoadDocument(String document, ref String errorMsg);
        [DispId(2)]
        int GetWindowHandle();
        [DispId(3)]
        void Refresh();
        [DispId(4)]
        void ShowMainMenu(bool show);
        [DispId(5)]
        bool IsInstalled();
    }

}

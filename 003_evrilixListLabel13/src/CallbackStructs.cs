/*
 * Managed mirrors of native structures, each declared with sequential layout so fields are
 * marshalled in the order written. Most begin with an int Size field. Device contexts, windows and
 * names appear as IntPtr handles. Drawing areas appear as an inline RECT that casts to and from
 * System.Drawing.Rectangle. DEVMODE and LlColumn are classes rather than structs, so callers hold
 * and pass them as references.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;

// Structures the engine hands to the notification callback (read with Marshal.PtrToStructure
// and written back with StructureToPtr), and the Win32 structures the wrapper passes on.
// Strings are kept as pointers so that writing a structure back frees nothing the engine owns.

namespace evrilix.ListLabel13
{
    [StructLayout(LayoutKind.Sequential)]
    public struct RECT
    {
        public int Left;
        public int Top;
        public int Right;
        public int Bottom;

        /// <summary>
        /// Explicit because the two types describe an area differently: FromLTRB derives Width as
        /// Right − Left and Height as Bottom − Top, so RECT {10, 20, 110, 70} becomes a Rectangle
        /// at (10, 20) sized 100 × 50.
        /// </summary>
        public static explicit operator Rectangle(RECT r)
        {
            return Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom);
        }

        public static explicit operator RECT(Rectangle r)
        {
            // The local is declared without new, so C# definite assignment requires all four
            // fields to be set before it is returned; Rectangle.Right and Bottom already hold X +
            // Width and Y + Height.
            RECT rc;
            rc.Left = r.Left;
            rc.Top = r.Top;
            rc.Right = r.Right;
            rc.Bottom = r.Bottom;
            return rc;
        }
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct PointInt
    {
        public int X;
        public int Y;
    }

    // Win32 DEVMODEA, as LlSetPrinterInPrinterFile hands it to the engine.
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public class DEVMODE
    {
        /// <summary>
        /// ByValTStr with SizeConst 32 makes the name a fixed inline buffer of 32 ANSI characters
        /// rather than a pointer, keeping the following fields at their native offsets; a longer
        /// name is cut to fit.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)] public string dmDeviceName;
        public short dmSpecVersion;
        public short dmDriverVersion;
        public short dmSize;
        public short dmDriverExtra;
        public int dmFields;
        public short dmOrientation;
        public short dmPaperSize;
        public short dmPaperLength;
        public short dmPaperWidth;
        public short dmScale;
        public short dmCopies;
        public short dmDefaultSource;
        public short dmPrintQuality;
        public short dmColor;
        public short dmDuplex;
        public short dmYResolution;
        public short dmTTOption;
        public short dmCollate;
        /// <summary>
        /// Same fixed 32-character inline buffer as the device name, placed between the short
        /// fields so the int fields after it keep the DEVMODEA offsets.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)] public string dmFormName;
        public short dmLogPixels;
        public int dmBitsPerPel;
        public int dmPelsWidth;
        public int dmPelsHeight;
        public int dmDisplayFlags;
        public int dmDisplayFrequency;
    }

    // Column of a table object, filled by LlPrintGetColumnInfo.
    [StructLayout(LayoutKind.Sequential)]
    public class LlColumn
    {
        /// <summary>
        /// The instance fills in its own marshalled size when created, 8 bytes for the two int
        /// fields, so nobody has to set it before the class is passed on.
        /// </summary>
        public int Size = Marshal.SizeOf(typeof(LlColumn));
        public int Width;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlExtFct
    {
        public int Size;
        public IntPtr Contents;
        public IntPtr Result;
        public int ResultSize;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlDrawUserObj
    {
        public int Size;
        public IntPtr Name;
        public IntPtr Contents;
        public IntPtr PaintDC;
        public IntPtr RefDC;
        /// <summary>
        /// RECT is embedded by value, so the paint area occupies four ints inside this structure
        /// rather than a pointer; cast it to Rectangle to use it with System.Drawing.
        /// </summary>
        public RECT PaintRect;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlEditUserObj
    {
        public int Size;
        public IntPtr Name;
        public IntPtr Parameters;
        public IntPtr ParentWindow;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlTableLine
    {
        public int Size;
        public int LineType;
        public IntPtr PaintDC;
        public IntPtr RefDC;
        public RECT PaintRect;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlTableField
    {
        public int Size;
        public int LineType;
        public IntPtr PaintDC;
        public IntPtr RefDC;
        public RECT PaintRect;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlProjectStruct
    {
        public int Size;
        public IntPtr PaintDC;
        public IntPtr RefDC;
        public RECT PaintRect;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlPage
    {
        public int Size;
        public IntPtr PaintDC;
        public IntPtr RefDC;
        public RECT PaintRect;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlObject
    {
        public int Size;
        public IntPtr Name;
        public IntPtr PaintDC;
        public IntPtr RefDC;
        public RECT PaintRect;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlMeterInfo
    {
        public int Size;
        public int Total;
        public int Current;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlPrinter
    {
        public int Size;
        /// <summary>
        /// Handles of the printer and reference device contexts; they are not owned by the managed
        /// side.
        /// </summary>
        public IntPtr PrinterDC;
        public IntPtr RefDC;
        public int Page;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlPrintJobInfo
    {
        public int Size;
        public int JobId;
        public int Status;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct LlDesignerPrintJobInfo
    {
        public int Size;
        public IntPtr ProjectFileName;
        public int Function;
        public int Pages;
        public IntPtr PreviewWindow;
    }
}

using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Design;

namespace evrilix.ListLabel13
{
    /// <summary>
    /// This class is the UITypeEditor used by IconId property editing.
    /// </summary>
    public class IconIdEditor : UITypeEditor
    {
        private ListBox control;
        private IWindowsFormsEditorService editorService;

        /// <summary>
        /// Retrieves the CTL Icon count.
        /// </summary>
        [DllImport("cmct13.dll", EntryPoint="_CtlGetInternalBitmapCount@0", ExactSpelling=true)]
        private static extern System.UInt32 CtlGetInternalBitmapCount();
        /// <summary>
        /// Draw a push button with internal bitmap.
        /// </summary>
        [DllImport("cmct13.dll", EntryPoint="_CtlPaintPushButtonBMP@20", ExactSpelling=true)]
        private static extern void CtlPaintPushButtonBMP(System.IntPtr hDC, int nBitmap, int nState, int pRC, [MarshalAs(UnmanagedType.Bool)] bool bCenter);
        /// <summary>
        /// Opens a CTL job.
        /// </summary>
        [DllImport("cmct13.dll", EntryPoint="_CtlJobOpen@0", ExactSpelling=true)]
        private static extern void CtlJobOpen();
        /// <summary>
        /// Closes a previously opened CTL job.
        /// </summary>
        [DllImport("cmct13.dll", EntryPoint="_CtlJobClose@0", ExactSpelling=true)]
        private static extern void CtlJobClose();


        /// <summary>
        /// Overriden method from UITypeEditor to return true.
        /// </summary>
        public override bool GetPaintValueSupported(System.ComponentModel.ITypeDescriptorContext context)
        {
            return true;
        }

        /// <summary>
        /// Overriden method from UITypeEditor to paint the icon of the value.
        /// </summary>
        public override void PaintValue(PaintValueEventArgs e)
        {
            // The graphics transform offset is added because DrawCtlIcon paints through a raw HDC,
            // which does not apply the managed transform.
            DrawCtlIcon((int)e.Value,e.Graphics,new Point(e.Bounds.Left + 2 + (int)e.Graphics.Transform.OffsetX,e.Bounds.Top + (int)e.Graphics.Transform.OffsetY));
        }
        
        /// <summary>
        /// Overriden method from UITypeEditor to return the drop down style.
        /// </summary>
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        /// <summary>
        /// Overriden method from UITypeEditor to edit the value in a drop down list.
        /// </summary>
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            // If no editor service is available, the value is returned unchanged and no drop-down
            // is shown.
            if (provider != null)
                this.editorService = provider.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
            if (editorService == null)
                return value;

            control = new ListBox();
            PrepareListBox(control,value);

            editorService.DropDownControl(control);

            // SelectedItem is a boxed int when an icon is picked. When nothing is selected it is
            // null, and that null becomes the returned value.
            return control.SelectedItem;
        }

        /// <summary>
        /// Prepares a listbox which has been given.
        /// </summary>
        /// <param name="listBox">The listbox to be prepared.</param>
        /// <param name="value">Initial selected value.</param>
        protected void PrepareListBox(ListBox listBox,object value)
        {
            listBox.SelectionMode = SelectionMode.One;
            // The bitmap count is read inside an open/close job pair. DrawCtlIcon brackets its own
            // calls in the same way.
            CtlJobOpen();
            for (int i=0;i<CtlGetInternalBitmapCount();i++)
                listBox.Items.Add(i);
            // The selection is set before the SelectedValueChanged handler is attached, so it does
            // not close the drop-down straight away.
            listBox.SelectedItem = value;
            listBox.Height = 334;
            listBox.BorderStyle = BorderStyle.None;
            listBox.DrawMode = DrawMode.OwnerDrawVariable;
            listBox.SelectedValueChanged += new System.EventHandler(this.ListItemSelected);
            listBox.MeasureItem += new MeasureItemEventHandler(this.ListMeasureItem);
            listBox.DrawItem += new DrawItemEventHandler(this.ListDrawItem);
            CtlJobClose();
        } 

        /// <summary>
        /// Selection handler for list box.
        /// </summary>
        private void ListItemSelected(object sender, System.EventArgs e)
        {
            editorService.CloseDropDown();
        }

        /// <summary>
        /// Measuring handler for list box.
        /// </summary>
        private void ListMeasureItem(object sender,MeasureItemEventArgs e)
        {
            // Each row is 22 pixels high, which matches the 22-pixel-tall ButtonFace strip drawn
            // behind each icon.
            e.ItemHeight = 22;
        }

        /// <summary>
        /// Drawing handler for list box.
        /// </summary>
        private void ListDrawItem(object sender,DrawItemEventArgs e)
        {
            e.DrawBackground();
            e.DrawFocusRectangle();
            e.Graphics.FillRectangle(SystemBrushes.ButtonFace,new Rectangle(e.Bounds.Left,e.Bounds.Top,18,22));
            // The list index doubles as the icon id, because the items are exactly 0 to count-1.
            DrawCtlIcon(e.Index,e.Graphics,new Point(e.Bounds.Left + 1,e.Bounds.Top + 4));
            e.Graphics.DrawString(e.Index.ToString (),e.Font,Brushes.Black,new PointF(e.Bounds.Left + 20,e.Bounds.Top + 4));
        }
        
        /// <summary>
        /// Draws an internal icon.
        /// </summary>
        private void DrawCtlIcon(int iconId,Graphics graphics,Point point)
        {
            Rectangle bounds = new Rectangle(point, new Size(16,15));
            // The 16 bytes hold one Win32 RECT, which is four 32-bit ints.
            IntPtr ptr = Marshal.AllocHGlobal(16);
            IntPtr hdc = graphics.GetHdc();
            RECT rc = (RECT) bounds;
            Marshal.StructureToPtr(rc,ptr,false);
            CtlJobOpen();
            // The pointer travels as Int32 because the import declares pRC as int.
            CtlPaintPushButtonBMP(hdc,iconId,0,ptr.ToInt32(),true);
            // The HDC has to be released before any further GDI+ call on this Graphics, and before
            // the buffer is freed.
            graphics.ReleaseHdc(hdc);
            CtlJobClose();
            Marshal.FreeHGlobal(ptr);
        }
    }
}

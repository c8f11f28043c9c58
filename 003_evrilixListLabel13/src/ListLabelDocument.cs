using System;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms.Design;
using System.Windows.Forms;

namespace evrilix.ListLabel13
{
    /// <summary>
    /// Provides a control to render ListLabel preview files (*.lsl) using .NET's printing library.
    /// <para>Supports printing with outline navigation, thumbnails, print support and live preview in Windows Forms.</para>
    /// </summary>
    [System.ComponentModel.DesignTimeVisible(true)]
    [ToolboxBitmap(typeof(resfinder), "listlabel13.ListLabel.bmp")]
    [ToolboxItem(true)]
    [DesignerCategory("Windows Forms")]
    [DefaultProperty("PreviewFilename")]
	[ToolboxItemFilter("System.Windows.Forms", ToolboxItemFilterType.Allow)]
    public class ListLabelDocument : PrintDocument
    {

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDocument"/> class.
        /// </summary>
        public ListLabelDocument() 
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDocument"/> class.
        /// </summary>
        /// <param name="previewFilename">The file name of the preview file (*.lsl) to render.</param>
        public ListLabelDocument(string previewFilename)
        {
            // Only the name is stored; the file is opened later, in OnBeginPrint.
            m_PreviewFilename = previewFilename;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDocument"/> class.
        /// </summary>
        /// <param name="previewFile"><see cref="PreviewFile"/> object to render.</param>
        public ListLabelDocument(PreviewFile previewFile)
        {
            // A PreviewFile passed in here is used directly, and the filename is ignored.
            m_PreviewFile = previewFile;
        }

        ~ListLabelDocument()
        {
			// This also runs Dispose when the document is finalized without being disposed, which
			// closes the preview file.
			Dispose(false);
        }

		/// <summary>
		/// Releases the unmanaged resources used by the <see cref="ListLabelDocument"/> class and optionally releases the managed resources.
		/// </summary>
		/// <param name="disposing"><b>true</b> to release both managed and unmanaged resources; <b>false</b> to release only unmanaged resources.</param>
		protected override void Dispose(bool disposing)
		{
			try
			{
				// The finalizer is suppressed only on an explicit Dispose, because a call from the
				// finalizer itself needs no suppression.
				if (disposing)
					GC.SuppressFinalize(this);

				// The preview file is closed whether it was passed in or opened from the filename.
				if (m_PreviewFile != null)
					m_PreviewFile.Close();

			}
			finally
			{
				// In the finally block so the base class is always disposed, even if Close throws.
				base.Dispose(disposing);
			}
		}

        private string m_PreviewFilename;

        /// <summary>
        /// Gets or sets the filename of the preview file (*.lsl).
        /// </summary>
        /// <value>The filename of the preview file (*.lsl).</value>
        [Description("Filename of the preview file")]
        public string PreviewFilename
        {
            set
            {
                // Setting a new name drops the loaded file so that the next print reopens from the
                // new name; the dropped file is not closed here.
                this.m_PreviewFile = null;
                m_PreviewFilename = value;
            }
            get
            {
                return m_PreviewFilename;
            }
        }

        private PreviewFile m_PreviewFile;

        /// <summary>
        /// Gets or sets the preview file that have been set with <see cref="PreviewFilename"/> or by assigning a <see cref="PreviewFile"/>.
        /// </summary>
        /// <value>The <see cref="PreviewFile"/> object.</value>
        [Browsable(false)]
        [Description("Filename of the preview file")]
        public PreviewFile PreviewFile
        {
            set
            {
                m_PreviewFile = value;
            }
            get
            {
                return m_PreviewFile;
            }
        }

        private PreviewFileEnumerator m_Enumerator;

        /// <inheritdoc/>
        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            // try to load the file using PreviewFilename, if not available
            if (PreviewFile == null)
            {
                // A missing file cancels the print job rather than throwing.
                if (File.Exists(PreviewFilename))
                {
                    PreviewFile = new PreviewFile(PreviewFilename, true);
                }
                else
                {
                    e.Cancel = true;
                    return;
                }
            }

            // get enumerator
            m_Enumerator = (PreviewFileEnumerator)PreviewFile.GetEnumerator();

            // point it at the first page
            m_Enumerator.MoveNext();
        }

        /// <inheritdoc/>
        protected override void OnQueryPageSettings(QueryPageSettingsEventArgs e)
        {
            // set page settings based on the settings of the current page
            e.PageSettings = m_Enumerator.Current.PageSettings;

            base.OnQueryPageSettings(e);
        }

        private static Rectangle GetRealPageBounds(PrintPageEventArgs e)
        {
            // gets the actual page size in 100ths of inches
            // this includes the margins already.
            RectangleF pageBounds = e.Graphics.VisibleClipBounds;
            // The visible clip size is converted from page units to device pixels, then to
            // hundredths of an inch.
            PointF[] points = new PointF[] { new PointF(pageBounds.Size.Width, pageBounds.Size.Height) };
            e.Graphics.TransformPoints(System.Drawing.Drawing2D.CoordinateSpace.Device, System.Drawing.Drawing2D.CoordinateSpace.Page, points);
            float xDpi = e.Graphics.DpiX;
            float yDpi = e.Graphics.DpiY;

            // Twice the hard margin is added back to cover the full sheet, e.g. 800 px at 100 dpi
            // with a 25 hard margin gives 800 + 50 = 850.
            return new Rectangle(0, 0, (int)((points[0].X) * 100f / xDpi + e.PageSettings.HardMarginX * 2),
                                         (int)((points[0].Y) * 100f / yDpi + e.PageSettings.HardMarginY * 2));
        }

        /// <inheritdoc/>
        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            System.Drawing.Imaging.Metafile mtf = m_Enumerator.Current.GetMetafile();

            // Shifts the origin back by the margins so the metafile is drawn from the sheet's
            // corner, not from the margin edge.
            e.Graphics.TranslateTransform((float)(-e.PageSettings.Margins.Left),
                                        (float)(-e.PageSettings.Margins.Top));

            e.Graphics.DrawImage(mtf, GetRealPageBounds(e));

            // Moving to the next page here decides whether another page follows, and it also sets
            // Current for the next QueryPageSettings.
            e.HasMorePages = m_Enumerator.MoveNext();

            base.OnPrintPage(e);
        }
    }
}

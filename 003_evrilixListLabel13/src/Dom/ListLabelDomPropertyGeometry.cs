using System;
using System.Drawing;

namespace evrilix.ListLabel13.Dom
{
    /// <summary>
    /// ListLabel DOM class containing access to a rectangular property, e.g. <see cref="ListLabelDomSubItemExtended.ContentHeight">content height</see>.
    /// </summary>
    public class ListLabelDomPropertyRect : ListLabelDomItem
    {
        internal ListLabelDomPropertyRect(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Sets the specified rect.
        /// </summary>
        /// <param name="rect">The rect.</param>
        public void Set(Rectangle rect)
        {
            // Values are written as plain integer strings; the units are whatever the DOM uses.
            this.Left = rect.Left.ToString();
            this.Top = rect.Top.ToString();
            this.Width = rect.Width.ToString();
            this.Height = rect.Height.ToString();
        }

        /// <summary>
        /// Sets the specified left.
        /// </summary>
        /// <param name="left">The left.</param>
        /// <param name="top">The top.</param>
        /// <param name="width">The width.</param>
        /// <param name="height">The height.</param>
        public void Set(int left, int top, int width, int height)
        {
            this.Left = left.ToString();
            this.Top = top.ToString();
            this.Width = width.ToString();
            this.Height = height.ToString();
        }

        /// <summary>
        /// Gets the specified left.
        /// </summary>
        /// <returns>A rectangle.</returns>
        public Rectangle Get()
        {
            try
            {
                // A non-numeric value makes Convert.ToInt32 throw FormatException, which this
                // catch does not handle; an empty value throws too.
                return new Rectangle(Convert.ToInt32(this.Left), Convert.ToInt32(this.Top), Convert.ToInt32(this.Width), Convert.ToInt32(this.Height));
            }
            catch (System.InvalidCastException)
            {
                // The exception is rethrown unchanged, so the catch adds no handling.
                throw;
            }
        }

        /// <summary>
        /// Gets or sets the left position.
        /// </summary>
        public string Left
        {
            get { return GetProperty("Left"); }
            set { SetProperty("Left", value); }
        }

        /// <summary>
        /// Gets or sets the top position.
        /// </summary>
        public string Top
        {
            get { return GetProperty("Top"); }
            set { SetProperty("Top", value); }
        }

        /// <summary>
        /// Gets or sets the width.
        /// </summary>
        public string Width
        {
            get { return GetProperty("Width"); }
            set { SetProperty("Width", value); }
        }

        /// <summary>
        /// Gets or sets the height.
        /// </summary>
        public string Height
        {
            get { return GetProperty("Height"); }
            set { SetProperty("Height", value); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to a point property, e.g. <see cref="ListLabelDomSubItemDesign.Point1"/>.
    /// </summary>
    public class ListLabelDomPropertySize : ListLabelDomItem
    {
        internal ListLabelDomPropertySize(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Sets the specified size.
        /// </summary>
        /// <param name="size">The size.</param>
        public void Set(Size size)
        {
            // Width is mapped to Horizontal and Height to Vertical.
            this.Horizontal = size.Width.ToString();
            this.Vertical = size.Height.ToString();
        }

        /// <summary>
        /// Sets the specified horizontal or vertical size.
        /// </summary>
        /// <param name="width">The width.</param>
        /// <param name="height">The height.</param>
        public void Set(int width, int height)
        {
            this.Horizontal = width.ToString();
            this.Vertical = height.ToString();
        }

        /// <summary>
        /// Gets the horizontal or vertical size.
        /// </summary>
        /// <returns>A <see cref="Size"/> structure.</returns>
        public Size Get()
        {
            try
            {
                // Non-numeric or empty strings throw FormatException, which is not caught here.
                return new Size(Convert.ToInt32(this.Horizontal), Convert.ToInt32(this.Vertical));
            }
            catch (System.InvalidCastException)
            {
                throw;
            }
        }

        /// <summary>
        /// Gets or sets the horizontal position or size (depends on the context of the property).
        /// </summary>
        public string Horizontal
        {
            get { return GetProperty("Horizontal"); }
            set { SetProperty("Horizontal", value); }
        }

        /// <summary>
        /// Gets or sets the vertical position or size (depends on the context of the property).
        /// </summary>
        public string Vertical
        {
            get { return GetProperty("Vertical"); }
            set { SetProperty("Vertical", value); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing read-only access to a point property, e.g. <see cref="ListLabelDom.DrawArea"/>.
    /// </summary>
    /// <suppressdoc/>
    public class ListLabelDomPropertyReadOnlySize : ListLabelDomItem
    {
        internal ListLabelDomPropertyReadOnlySize(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Gets the horizontal or vertical size.
        /// </summary>
        /// <returns>A <see cref="Size"/> structure.</returns>
        public Size Get()
        {
            try
            {
                // Same conversion as ListLabelDomPropertySize.Get; only the setters are missing.
                return new Size(Convert.ToInt32(this.Horizontal), Convert.ToInt32(this.Vertical));
            }
            catch (System.InvalidCastException)
            {
                throw;
            }
        }

        /// <summary>
        /// Gets the horizontal position or size (depends on the context of the property).
        /// </summary>
        public string Horizontal
        {
            get { return GetProperty("Horizontal"); }
        }

        /// <summary>
        /// Gets the vertical position or size (depends on the context of the property).
        /// </summary>
        public string Vertical
        {
            get { return GetProperty("Vertical"); }
        }
    }
}

using System;
using System.Windows.Forms;
using System.Drawing;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// This class is the DOM collection for ListLabel object base items.
	/// </summary>
	public class ListLabelDomCollectionObjectBases : ListLabelDomCollectionBase
	{
        /// <summary>
        /// Constructor.
        /// </summary>
        internal ListLabelDomCollectionObjectBases(ListLabelDomItem item) : base(item)
        {
            
        }
        /// <summary>
        /// This method revalidates the list items for underlying DOM objects.
        /// </summary>
        protected override void InitializeList()
        {
            // The local list is emptied, leaving the DOM objects in place, before the list is
            // rebuilt from the DOM.
            InnerList.Clear();
            for(int i=0,end=DomItem.ItemCount;i<end;i++)
            {
                ListLabelDomObjectBase tmpObject;
                // A generic wrapper is built first only to read the type. It is then replaced by a
                // typed wrapper over a fresh handle for the same index.
                tmpObject = new ListLabelDomObjectBase(string.Empty, DomItem[i]);
                switch (tmpObject.ObjectType)
                {
                    case "Line" :
                        tmpObject = new ListLabelDomObjectLine(DomItem[i]);
                        break;
                    case "Rectangle" :
                        tmpObject = new ListLabelDomObjectRectangle(DomItem[i]);
                        break;
                    case "Ellipse" :
                        tmpObject = new ListLabelDomObjectEllipse(DomItem[i]);
                        break;
                    case "Drawing" :
                        tmpObject = new ListLabelDomObjectDrawing(DomItem[i]);
                        break;
                    case "Text" :
                        tmpObject = new ListLabelDomObjectText(DomItem[i]);
                        break;
                    case "Template":
                        tmpObject = new ListLabelDomObjectTemplate(DomItem[i]);
                        break;
                    case "Barcode":
                        tmpObject = new ListLabelDomObjectBarcode(DomItem[i]);
                        break;
                    case "RTFText":
                        tmpObject = new ListLabelDomObjectRtf(DomItem[i]);
                        break;
                    case "Input" :
                        // Input objects are told apart by the text of InputObjectType. Any value
                        // other than "0" to "3" keeps the generic wrapper.
                        switch (tmpObject.GetProperty("InputObjectType"))
                        {
                            case "0":
                                tmpObject = new ListLabelDomObjectInputEdit(DomItem[i]);
                                break;
                            case "1":
                                tmpObject = new ListLabelDomObjectInputCheckbox(DomItem[i]);
                                break;
                            case "2":
                                tmpObject = new ListLabelDomObjectInputCombobox(DomItem[i]);
                                break;
                            case "3":
                                tmpObject = new ListLabelDomObjectInputButton(DomItem[i]);
                                break;
                        }
                        break;
                    case "LLX" :
                        // Only the HTML extension gets a typed wrapper. Other extension kinds fall
                        // back to the base wrapper.
                        switch (tmpObject.ObjectTypeLLX)
                        {
                            case "LlHTMLObject" :
                                tmpObject = new ListLabelDomObjectHtml(DomItem[i]);
                                break;
                            default :
                                tmpObject = new ListLabelDomObjectBase(string.Empty, DomItem[i]);
                                break;
                        }
                        break;
                    case "ReportContainer":
                        tmpObject = new ListLabelDomObjectReportContainer(DomItem[i]);
                        break;
                    case "Crosstab":
                        tmpObject = new ListLabelDomObjectCrosstab(DomItem[i]);
                        break;
                    case "Chart":
                        tmpObject = new ListLabelDomObjectChart(DomItem[i]);
                        break;
                    // Unknown types still get a base wrapper, so every DOM index has an entry and
                    // positions stay aligned.
                    default :
                        tmpObject = new ListLabelDomObjectBase(string.Empty, DomItem[i]);
                        break;
                }
                // The insert position equals the DOM index, which RemoveAt relies on when it
                // deletes by position.
                Insert(i,tmpObject);
            }
        }

        /// <summary>
        /// This method is used to add a new item to the collection.
        /// </summary>
        /// <param name="index">Desired index.</param>
        /// <param name="obj">New DOM object.</param>
        internal void Insert(int index,ListLabelDomObjectBase obj)
        {
            List.Insert(index,obj);
        }

        /// <summary>
        /// This method retrieves the object by its name.
        /// </summary>
        /// <param name="objectName">Name of the object.</param>
        /// <returns>An existing object reference or null.</returns>
        protected ListLabelDomObjectBase GetObject (string objectName)
        {
            // This returns the first object whose name matches exactly, or null when none does.
            // Duplicate names hide later objects.
            foreach(ListLabelDomObjectBase tmp in this)
            {
                if (tmp.Name == objectName)
                    return tmp;
            }
            return null;
        }

        /// <summary>
        /// Retrieves an item at an index.
        /// </summary>
        /// <param name="index">Index of the item.</param>
        /// <returns>A ListLabelDomObjectBase at this index.</returns>
        public ListLabelDomObjectBase this[int index]
        {
            get
            {
                return (ListLabelDomObjectBase)List[index] ;
            }
        }

        /// <summary>
        /// Retrieves an item by its name.
        /// </summary>
        /// <param name="objectName">Name of the item.</param>
        /// <returns>A ListLabelDomObjectBase on success or null.</returns>
        public ListLabelDomObjectBase this[string objectName]
        {
            get
            {
                // An unknown name gives null rather than an exception.
                return GetObject(objectName);
            }
        }

        /// <summary>
        /// Returns an enumerator that can iterate through this collection.
        /// </summary>
        /// <returns>An ListLabelDomObjectBaseEnumerator for this collection.</returns>
        public new ListLabelDomObjectBaseEnumerator GetEnumerator()
        {
            return new ListLabelDomObjectBaseEnumerator(this);
        }

        /// <summary>
        ///	This class is a type-safe enumerator for this collection.
        /// </summary>
        public class ListLabelDomObjectBaseEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Enumeration forwards to the base list enumerator, so changing the collection while
            /// iterating invalidates it.
            /// </summary>
            private System.Collections.IEnumerator baseEnumerator;
            private System.Collections.IEnumerable temp;

            internal ListLabelDomObjectBaseEnumerator(ListLabelDomCollectionObjectBases mappings)
            {
                this.temp = ((System.Collections.IEnumerable)(mappings));
                this.baseEnumerator = temp.GetEnumerator();
            }

            /// <summary>
            /// Gets the object currently in the iteration.
            /// </summary>
            public ListLabelDomObjectBase Current
            {
                get
                {
                    return ((ListLabelDomObjectBase)(baseEnumerator.Current));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return baseEnumerator.Current;
                }
            }
            /// <summary>
            /// MoveNext method for iteration control.
            /// </summary>
            public bool MoveNext()
            {
                return baseEnumerator.MoveNext();
            }
            bool System.Collections.IEnumerator.MoveNext()
            {
                return baseEnumerator.MoveNext();
            }
            /// <summary>
            /// Resets the iteration.
            /// </summary>
            public void Reset()
            {
                baseEnumerator.Reset();
            }
            void System.Collections.IEnumerator.Reset()
            {
                baseEnumerator.Reset();
            }
        }
    }
}

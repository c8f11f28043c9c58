using System;

namespace evrilix.ListLabel13.Dom
{
    /// <summary>
    /// Summary description for ListLabelDomRulerGuideCollection.
    /// </summary>
    public class ListLabelDomCollectionRulerGuides : ListLabelDomCollectionBase
    {
        /// <summary>
        ///	This class is the DOM collection base for ListLabel dom ruler guides.
        /// </summary>
        internal ListLabelDomCollectionRulerGuides(ListLabelDomItem item) : base(item)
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
            // The count is read once from the DOM, and each index is wrapped as a ruler guide.
            for(int i=0,end=DomItem.ItemCount;i<end;i++)
                Insert(i,new ListLabelDomRulerGuide(DomItem[i]));
        }

        /// <summary>
        /// Inserts a new DOM item into this collection.
        /// </summary>
        /// <param name="index">Index to be inserted at.</param>
        /// <param name="line">Ruler guide to be inserted.</param>
        internal void Insert(int index,ListLabelDomRulerGuide line)
        {
            List.Insert(index,line);
        }

        /// <summary>
        /// Retrieves a rulerguide at a special index.
        /// </summary>
        public ListLabelDomRulerGuide this[int index]
        {
            get
            {
                return (ListLabelDomRulerGuide) List[index];
            }
        }

        /// <summary>
        /// Returns an enumerator that can iterate through this collection.
        /// </summary>
        /// <returns>An ListLabelDomRulerGuideEnumerator for this collection.</returns>
        public new ListLabelDomRulerGuideEnumerator GetEnumerator()
        {
            return new ListLabelDomRulerGuideEnumerator(this);
        }
            
        /// <summary>
        ///	This class is a type-safe enumerator for this collection.
        /// </summary>
        public class ListLabelDomRulerGuideEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Enumeration forwards to the base list enumerator, so changing the collection while
            /// iterating invalidates it.
            /// </summary>
            private System.Collections.IEnumerator baseEnumerator;
            private System.Collections.IEnumerable temp;

            internal ListLabelDomRulerGuideEnumerator(ListLabelDomCollectionRulerGuides mappings)
            {
                this.temp = ((System.Collections.IEnumerable)(mappings));
                this.baseEnumerator = temp.GetEnumerator();
            }
            public ListLabelDomRulerGuide Current
            {
                get
                {
                    return ((ListLabelDomRulerGuide)(baseEnumerator.Current));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return baseEnumerator.Current;
                }
            }
            public bool MoveNext()
            {
                return baseEnumerator.MoveNext();
            }
            bool System.Collections.IEnumerator.MoveNext()
            {
                return baseEnumerator.MoveNext();
            }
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

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// Summary description for ListLabelDomCollectionParagraphs.
	/// </summary>
	public class ListLabelDomCollectionParagraphs : ListLabelDomCollectionBase
	{
        /// <summary>
        /// This class is the DOM collection for ListLabel Dom paragraphs.
        /// </summary>
        internal ListLabelDomCollectionParagraphs(ListLabelDomItem item) : base(item)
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
            // Paragraphs are wrapped in DOM order, so list index and DOM index stay equal.
            for(int i=0,end=DomItem.ItemCount;i<end;i++)
                Insert(i,new ListLabelDomParagraph(DomItem[i]));
        }

        /// <summary>
        /// Only the local list changes here. Use NewItem to create the underlying DOM paragraph.
        /// </summary>
        internal void Insert(int index,ListLabelDomParagraph var)
        {
            List.Insert(index,var);
        }

        /// <summary>
        /// Gets a paragraph at an index.
        /// </summary>
        public ListLabelDomParagraph this[int index]
        {
            get
            {
                return (ListLabelDomParagraph) List[index];
            }
        }

        /// <summary>
        /// Returns an enumerator that can iterate through this collection.
        /// </summary>
        /// <returns>A ListLabelDomParagraphEnumerator for this collection.</returns>
        public new ListLabelDomParagraphEnumerator GetEnumerator()
        {
            return new ListLabelDomParagraphEnumerator(this);
        }
            
        /// <summary>
        ///	This class is a type-safe enumerator for this collection.
        /// </summary>
        public class ListLabelDomParagraphEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Enumeration forwards to the base list enumerator, so changing the collection while
            /// iterating invalidates it.
            /// </summary>
            private System.Collections.IEnumerator baseEnumerator;
            private System.Collections.IEnumerable temp;

            internal ListLabelDomParagraphEnumerator(ListLabelDomCollectionParagraphs mappings)
            {
                this.temp = ((System.Collections.IEnumerable)(mappings));
                this.baseEnumerator = temp.GetEnumerator();
            }
            public ListLabelDomParagraph Current
            {
                get
                {
                    return ((ListLabelDomParagraph)(baseEnumerator.Current));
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

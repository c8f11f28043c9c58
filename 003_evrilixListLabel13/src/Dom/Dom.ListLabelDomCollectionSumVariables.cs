namespace evrilix.ListLabel13.Dom
{
    /// <summary>
    /// Summary description for ListLabelDomSumVariableCollection.
    /// </summary>
    public class ListLabelDomCollectionSumVariables : ListLabelDomCollectionBase
    {
        /// <summary>
        /// This class is the DOM collection for ListLabel Dom sum variables.
        /// </summary>
        internal ListLabelDomCollectionSumVariables(ListLabelDomItem item) : base(item)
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
                Insert(i,new ListLabelDomSumVariable(DomItem[i]));
        }

        /// <summary>
        /// Only the local list changes here. Use NewItem to create the underlying DOM variable.
        /// </summary>
        internal void Insert(int index,ListLabelDomSumVariable var)
        {
            List.Insert(index,var);
        }

        /// <summary>
        /// Gets a sum variable at an index.
        /// </summary>
        public ListLabelDomSumVariable this[int index]
        {
            get
            {
                return (ListLabelDomSumVariable) List[index];
            }
        }

        /// <summary>
        /// Gets a sum variable by its name.
        /// </summary>
        protected ListLabelDomSumVariable GetVariable (string variableName)
        {
            // This is a linear scan that returns the first exact, case-sensitive name match, or
            // null when there is none.
            foreach(ListLabelDomSumVariable var in this)
            {
                if (var.Name == variableName)
                    return var;
            }
            return null;
        }

        /// <summary>
        /// Gets a sum variable by its name.
        /// </summary>
        public ListLabelDomSumVariable this[string variableName]
        {
            get
            {
                // An unknown name gives null rather than an exception.
                return GetVariable(variableName);
            }
        }

        /// <summary>
        /// Returns an enumerator that can iterate through this collection.
        /// </summary>
        /// <returns>An ListLabelDomSumVariableEnumerator for this collection.</returns>
        public new ListLabelDomSumVariableEnumerator GetEnumerator()
        {
            return new ListLabelDomSumVariableEnumerator(this);
        }
            
        /// <summary>
        ///	This class is a type-safe enumerator for this collection.
        /// </summary>
        public class ListLabelDomSumVariableEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Enumeration forwards to the base list enumerator, so changing the collection while
            /// iterating invalidates it.
            /// </summary>
            private System.Collections.IEnumerator baseEnumerator;
            private System.Collections.IEnumerable temp;

            internal ListLabelDomSumVariableEnumerator(ListLabelDomCollectionSumVariables mappings)
            {
                this.temp = ((System.Collections.IEnumerable)(mappings));
                this.baseEnumerator = temp.GetEnumerator();
            }
            public ListLabelDomSumVariable Current
            {
                get
                {
                    return ((ListLabelDomSumVariable)(baseEnumerator.Current));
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

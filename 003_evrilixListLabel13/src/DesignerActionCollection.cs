using System;
using System.Collections;
using System.Windows.Forms;

namespace evrilix.ListLabel13
{
    /// <summary>
    /// This class is used by evrilix.ListLabel for administration managing designer actions.
    /// </summary>
    public class DesignerActionCollection : CollectionBase
    {
        /// <summary>
        /// Gets or sets a DesignerAction.
        /// </summary>
        public DesignerAction this[int index]
        {
            get
            {
                return (DesignerAction) List[index];
            }
            set 
            {
                List[index] = value;
            }
        }
        
        /// <summary>
        /// Inserts a DesignerAction into this collection.
        /// </summary>
        public int Add(DesignerAction value)
        {
            // Null and duplicate entries are accepted, because nothing is checked before the item
            // is added.
            return List.Add(value);
        }

        /// <summary>
        /// Adds several DesignerActions to this collection.
        /// </summary>
        public void AddRange(DesignerAction[] value) 
        {
            // A null array throws here, and items added before a failure stay in the collection.
            for (int i = 0; i < value.Length; i++) 
            {
                this.Add(value[i]);
            }
        }

        /// <summary>
        /// Adds several DesignerActions from another DesignerAction
        /// to this collection.
        /// </summary>
        public void AddRange(DesignerActionCollection value) 
        {
            // Passing this same collection makes Count grow on every pass, so the loop never ends.
            for (int i = 0; i < value.Count; i++) 
            {
                this.Add(value[i]);
            }
        }

        /// <summary>
        /// Checks if this collection contains the given DesignerAction.
        /// </summary>
        public bool Contains(DesignerAction value) 
        {
            return List.Contains(value);
        }

        /// <summary>
        /// Copies a DesignerAction to a certain index in this collection.
        /// </summary>
        public void CopyTo(DesignerAction[] array, int index) 
        {
            List.CopyTo(array, index);
        }
        /// <summary>
        /// Returns the index of a certain DesignerAction contained in this collection.
        /// </summary>
        public int IndexOf(DesignerAction value) 
        {
            return List.IndexOf(value);
        }
        
        /// <summary>
        /// Inserts a DesignerAction to a certain index in this collection.
        /// </summary>
        public void Insert(int index, DesignerAction value) 
        {
            List.Insert(index, value);
        }
        
        /// <summary>
        /// Returns an enumerator for this collection.
        /// </summary>
        public new DesignerActionEnumerator GetEnumerator() 
        {
            // Hiding the base GetEnumerator gives foreach a typed Current. Callers that go through
            // IEnumerable still get the untyped enumerator.
            return new DesignerActionEnumerator(this);
        }
        
        /// <summary>
        /// Removes a DesignerAction from this collection.
        /// </summary>
        public void Remove(DesignerAction value) 
        {
            List.Remove(value);
        }

        /// <summary>
        /// This class is used by this collection to enumerate the DesignerActions contained in this collection.
        /// </summary>
        public class DesignerActionEnumerator : IEnumerator 
        {
            /// <summary>
            /// All operations forward to the CollectionBase enumerator, so changing the collection
            /// while enumerating invalidates it.
            /// </summary>
            private IEnumerator baseEnumerator;
            private IEnumerable temp;

            /// <summary>
            /// Constructor.
            /// </summary>
            public DesignerActionEnumerator(DesignerActionCollection mappings) 
            {
                this.temp = ((IEnumerable)(mappings));
                this.baseEnumerator = temp.GetEnumerator();
            }

            /// <summary>
            /// Gets the current element in the DesignerAction collection.
            /// </summary>
            public DesignerAction Current 
            {
                get 
                {
                    return ((DesignerAction)(baseEnumerator.Current));
                }
            }
            
            /// <summary>
            /// Gets the current element in the DesignerAction collection.
            /// </summary>
            object IEnumerator.Current 
            {
                get 
                {
                    return baseEnumerator.Current;
                }
            }
            
            /// <summary>
            /// Moves to the next element in the DesignerAction collection.
            /// </summary>
            public bool MoveNext() 
            {
                return baseEnumerator.MoveNext();
            }

            /// <summary>
            /// Moves to the next element in the DesignerAction collection.
            /// </summary>
            bool IEnumerator.MoveNext() 
            {
                return baseEnumerator.MoveNext();
            }

            /// <summary>
            /// Resets the enumerator to the beginning.
            /// </summary>
            public void Reset() 
            {
                baseEnumerator.Reset();
            }

            /// <summary>
            /// Resets the enumerator to the beginning.
            /// </summary>
            void IEnumerator.Reset() 
            {
                baseEnumerator.Reset();
            }
        }
}
}

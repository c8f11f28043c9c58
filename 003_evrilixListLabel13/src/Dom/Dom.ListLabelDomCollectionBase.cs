using System;
using System.Collections;
using System.Windows.Forms;

namespace evrilix.ListLabel13.Dom
{
    /// <summary>
    /// This class is the base class for a DOM collections.
    /// </summary>
    public abstract class ListLabelDomCollectionBase : CollectionBase
    {
        /// <summary>
        /// The DOM item this collection item be belong to.
        /// </summary>
        protected ListLabelDomItem domItem;

        /// <summary>
        /// Base constructor for all collections.
        /// </summary>
        /// <param name="item">The DOM item this collection item be belong to.</param>
        internal ListLabelDomCollectionBase(ListLabelDomItem item)
        {
            // InitializeList runs from the base constructor, before the derived constructor body.
            // An override must not depend on fields set by the derived class.
            DomItem = item;
            InitializeList();
        }
        // is overwritten in derived code

        /// <summary>
        /// This method is called after special methods of this class are used
        /// to make sure the contents are in sync with the evrilix.ListLabel
        /// object model.
        /// </summary>
        protected abstract void InitializeList();
        

        /// <summary>
        /// The DOM item this collection item be belong to.
        /// </summary>
        internal ListLabelDomItem DomItem
        {
            get
            {
                return domItem;
            }
            set
            {
                domItem = value;
            }
        }

        /// <summary>
        /// This method is used to add a new underlying collection item.
        /// </summary>
        /// <param name="index">Desired index.</param>
        /// <param name="objectType">Desired object type.</param>
        /// <returns>Created new DOM item.</returns>
        internal ListLabelDomItem NewItem(int index,string objectType)
        {
            // This creates only the underlying DOM object. The list is not updated until
            // InitializeList runs again.
            ListLabelDomItem newItem = DomItem.CreateSubobject(index,objectType);
            return newItem;
        }

        /// <summary>
        /// This method ia used to retrieve a specific collection item.
        /// </summary>
        /// <param name="index">Index of the desired item.</param>
        /// <returns>The subitem at this position.</returns>
        internal ListLabelDomItem GetItem(int index)
        {
            return (ListLabelDomItem) List[index];
        }

        /// <summary>
        /// Empties this collection.
        /// </summary>
        public new void Clear()
        {
            // Each removal deletes the DOM sub-object at index 0, so the local list and the DOM
            // shrink in step.
            while(Count>0)
                RemoveAt(0);
        }

        /// <summary>
        /// Removes a DOM item from the collection.
        /// </summary>
        /// <param name="index">Index of the item.</param>
        public new void RemoveAt(int index)
        {
            // The DOM object is deleted first, and then the local entry. Positions in the list
            // must match DOM sub-object indices.
            DomItem.Parent.Core.LlDomDeleteSubObject(DomItem.Handle,index);
            base.RemoveAt(index);
        }

        /// <summary>
        /// Removes the given item from the collection.
        /// </summary>
        /// <param name="item">The item to be removed.</param>
        public void Remove(ListLabelDomItem item)
        {
            // Items are matched by DOM handle rather than by reference, because wrappers are
            // recreated on every rebuild. Only the first match is removed.
            for (int i=0;i<Count;i++)
                if ((((ListLabelDomItem) List[i]).Handle) == item.Handle)
                {
                    RemoveAt(i);
                    break;
                }
        }

        /// <summary>
        /// Copies properties from another object of the same type to this one.
        /// </summary>
        /// <param name="source">Another object of equal type to copy properties from.</param>
        virtual public void CopyFrom(ListLabelDomCollectionBase source)
        {
                if (!ListLabelDomHelper.ObjectsAreOfEqualType(this,source))
                {
                    throw new LL_InvalidOperation_Exception("CopyFrom can only be used with equal types.");
                }
                // Clearing deletes the existing DOM sub-objects, so copying a collection onto
                // itself destroys its source items first.
                if (Count!=0)
                    Clear();
                for (int i=0;i<source.Count;i++)
                {
                    NewItem (i,source.GetItem(i).InternalObjectType);
                }
                // The list is rebuilt so that the new DOM objects get wrappers before their
                // properties are copied.
                InitializeList();
                for(int i=0;i<source.Count;i++)
                {
                    ListLabelDomItem item = GetItem(i);
                    item.CopyFrom(source.GetItem(i));
                }
        }
    }
}

using System;
using System.Windows.Forms;

namespace evrilix.ListLabel13.Dom
{
    /// <summary>
    /// This class is the base class for all Dom objects used by evrilix.ListLabel.
    /// </summary>
    public class ListLabelDomItem
    {
        /// <summary>
        /// The parent object.
        /// </summary>
        protected ListLabel parentComponent;
        /// <summary>
        /// The unique reference handle.
        /// </summary>
        protected int domHandle;
        /// <summary>
        /// Internal storage buffer for the parsed object type.
        /// </summary>
        internal string internalObjectType = "";

        /// <summary>
        /// Default constructor.
        /// </summary>
        protected ListLabelDomItem()
        {
        }

        /// <summary>
        /// Constructor for specific instance.
        /// </summary>
        internal ListLabelDomItem(ListLabel parent,int handle)
        {
            parentComponent = parent;
            domHandle = handle;
        }
        /// <summary>
        /// Internal access to parent.
        /// </summary>
        internal ListLabel Parent
        {
            get
            {
                return parentComponent;
            }
        }

        /// <summary>
        /// Internal access to the handle of this DOM item.
        /// </summary>
        internal int Handle
        {
            get
            {
                return domHandle;
            }
        }

        /// <summary>
        /// Internal access to the object type.
        /// </summary>
        internal string InternalObjectType
        {
            get
            {
                return internalObjectType;
            }
            set
            {
                internalObjectType = value;
            }
        }

        /// <summary>
        /// Gets a property of this objects as a text string.
        /// </summary>
        /// <param name="propertyName">Name of the property.</param>
        /// <returns>Value of the property.</returns>
        public string GetProperty (string propertyName)
        {
            // The value always travels as text, and any conversion is up to the caller.
            return parentComponent.Core.LlDomGetProperty(domHandle,propertyName);
        }

        /// <summary>
        /// Sets a specific property of this objects from a given text string.
        /// </summary>
        /// <param name="propertyName">Name of the property.</param>
        /// <param name="propertyValue">New value of the property.</param>
        public void SetProperty (string propertyName,string propertyValue)
        {
            parentComponent.Core.LlDomSetProperty(domHandle,propertyName,propertyValue);
        }

        /// <summary>
        /// Retrieves the sub item for an index.
        /// </summary>
        internal ListLabelDomItem this [int index]
        {
            get
            {
                // Each access creates a new wrapper around a new handle, so two reads of the same
                // index give distinct objects.
                int newHandle = parentComponent.Core.LlDomGetSubObject(domHandle,index);
                return new ListLabelDomItem(parentComponent,newHandle);
            }
        }

        /// <summary>
        /// Gets the item count of the underlying handle object.
        /// </summary>
        internal int ItemCount
        {
            get
            {
                return parentComponent.Core.LlDomGetSubObjectCount(domHandle);
            }
        }

        /// <summary>
        /// Creates a subitem for this object.
        /// </summary>
        /// <param name="index">Index of the new object.</param>
        /// <param name="objectName">Type of the object to be created.</param>
        /// <returns>The newly created object.</returns>
        internal ListLabelDomItem CreateSubobject(int index,string objectName)
        {
            int newHandle = parentComponent.Core.LlDomCreateSubObject(domHandle,index,objectName);
            return new ListLabelDomItem(parentComponent,newHandle);
        }

        /// <summary>
        /// Gets an object by name.
        /// </summary>
        /// <param name="objectName">Name of the object.</param>
        /// <returns>An existing Dom object or null if it was not found.</returns>
        protected ListLabelDomItem GetObject (string objectName)
        {
            int ret =  parentComponent.Core.LlDomGetObject(domHandle,objectName);
            // A negative return is an error code. CheckReturn can throw, and when it does not, the
            // method returns null.
            if (ret < 0)
            {
                LLException.CheckReturn(ret);
                return null;
            }
            return new ListLabelDomItem(parentComponent,ret);
        }

        /// <summary>
        /// Copies the properties of an object to this one.
        /// </summary>
        virtual public void CopyFrom (ListLabelDomItem source)
        {
            parentComponent.Core.LlSetOption(139,1);
            try
            {
                if (!ListLabelDomHelper.ObjectsAreOfEqualType(this,source))
                {
                    throw new LL_InvalidOperation_Exception("CopyFrom can only be used with equal types.");
                }
                // Properties are read from the source's runtime type. They resolve on this as well
                // only because the type-equality check above passed.
                System.Reflection.PropertyInfo[] properties = source.GetType().GetProperties();
                foreach (System.Reflection.PropertyInfo pi in properties)
                {
                    if (pi.CanRead && pi.GetIndexParameters().Length == 0)
                    {
                        // Collection properties are copied by rebuilding the target collection. A
                        // null source collection leaves the target unchanged.
                        if(pi.PropertyType.IsSubclassOf(typeof(ListLabelDomCollectionBase)))
                        {
                            ListLabelDomCollectionBase sourceChild,targetChild;
                            sourceChild = (ListLabelDomCollectionBase)pi.GetValue(source,null);
                            targetChild = (ListLabelDomCollectionBase)pi.GetValue(this,null);
                            if (sourceChild != null)
                                targetChild.CopyFrom(sourceChild);
                        } else if (pi.PropertyType.IsSubclassOf(typeof(ListLabelDomItem)))
                        {
                            ListLabelDomItem sourceSubItem,targetSubItem;
                            sourceSubItem = (ListLabelDomItem)pi.GetValue(source,null);
                            targetSubItem = (ListLabelDomItem)pi.GetValue(this,null);
                            // Nested items are copied recursively, and a null sub-item on either
                            // side throws here.
                            targetSubItem.CopyFrom(sourceSubItem);
                        } else if (pi.CanWrite)
                        {
                            object val = pi.GetValue(source,null);
                            // The values are compared as strings, so the setter runs only when the
                            // text actually differs. A null current or source value throws.
                            if (pi.GetValue(this,null).ToString () != val.ToString())
                                pi.SetValue(this,val,null);
                        }
                    }
                }
            } 
            finally
            {
                parentComponent.Core.LlSetOption(139,0);
            }
        }
    }
}

/*
 * Describes one user-defined action for the report designer's menu and, optionally, its toolbar,
 * and carries two events: one for executing the action and one for reporting its state. The public
 * properties only store values. AddAction packs the insertion type, toolbar choice and shortcut
 * keys into one flags word, then registers the action through parent.Core together with the
 * internal MenuId, texts and icon. MenuId must be assigned before AddAction is called.
 * OnExecuteAction and OnGetActionState raise the events.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace evrilix.ListLabel13
{
    /// <summary>
    /// This class is a wrapper for the Designer command interface.
    /// </summary>
    [DesignTimeVisible(true), CLSCompliant(true)]
    [DefaultProperty("MenuText")]
    [ToolboxItem(false)]
    [ToolboxBitmap(typeof(resfinder), "listlabel13.ListLabel.bmp")]
    public class DesignerAction : Component
    {
        #region members

        protected string internalMenuText;
        protected string internalMenuHierachy;
        protected string internalTooltipText;
        protected LlActionInsertionType internalActionInsertionType;
        protected int internalIconId;
        protected Keys internalShortcutKeys;
        protected int internalMenuId;
        /// <summary>
        /// Starts as true so a new action also goes on the toolbar, matching the DefaultValue(true)
        /// on AddToToolbar.
        /// </summary>
        protected bool internalAddToToolbar = true;
        //
        public delegate void ExecuteActionHandler(object sender, EventArgs e);
        /// <summary>
        /// Backing delegate for ExecuteAction; it stays null until a handler is attached.
        /// </summary>
        private ExecuteActionHandler ExecuteActionEvent;
        public delegate void GetActionStateHandler(object sender, GetActionStateEventArgs e);
        private GetActionStateHandler GetActionStateEvent;
        #endregion

        #region constructor/destructor

        public DesignerAction()
        {
        }


        /// <summary>
        /// The numeric values are used directly as flag bits by AddAction.
        /// </summary>
        public enum LlActionInsertionType
        {
            Append = 0,
            /// <summary>
            /// Insert sets bit 0x10000000, which does not overlap the toolbar bit 0x20000000 or the
            /// shortcut bits that AddAction also sets.
            /// </summary>
            Insert = 0x10000000
        }
        #endregion

        #region properties
        [Description("Menu item text. Use the '.'as separator to create sub items."),
        DefaultValue(""), Category("Designer")]
        public string MenuText
        {
            get
            {
                return internalMenuText;
            }
            set
            {
                internalMenuText = value;
            }
        }

        [Description("Menu hierarchy."),
        DefaultValue(""), Category("Designer")]
        public string MenuHierarchy
        {
            get
            {
                return internalMenuHierachy;
            }
            set
            {
                internalMenuHierachy = value;
            }
        }

        [Description("Tooltip for this action."), DefaultValue(""),
        Category("Designer")]
        public string TooltipText
        {
            get
            {
                return internalTooltipText;
            }
            set
            {
                internalTooltipText = value;
            }
        }

        [Description("Gets or sets if the action can also be invoked from the toolbar."),
        DefaultValue(true), Category("Designer")]
        public bool AddToToolbar
        {
            get
            {
                return internalAddToToolbar;
            }
            set
            {
                internalAddToToolbar = value;
            }
        }


        [Description("Gets or sets if the action will be appended to the menu item given in menu hierarchy or if it will be inserted before that item."),
        DefaultValue(LlActionInsertionType.Append), Category("Designer")]
        public LlActionInsertionType InsertionType
        {
            get
            {
                return internalActionInsertionType;
            }
            set
            {
                internalActionInsertionType = value;
            }
        }

        [Description("Gets or sets the Icon ID for this action."),
        DefaultValue(0), Category("Designer")]
        [Editor(typeof(IconIdEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public int IconId
        {
            get
            {
                return internalIconId;
            }
            set
            {
                internalIconId = value;
            }
        }

        /// <summary>
        /// There is no DefaultValue here, so the property grid always treats the value as changed
        /// from its default; an unset field is Keys.None.
        /// </summary>
        [Description("Gets or sets the shortcut keys for this action."),
        Category("Designer")]
        public System.Windows.Forms.Keys ShortcutKeys
        {
            get
            {
                return internalShortcutKeys;
            }
            set
            {
                internalShortcutKeys = value;
            }
        }

        #endregion

        #region events
        [Description("This event is called when the user executes the action."),
        Browsable(true)]
        public event ExecuteActionHandler ExecuteAction
        {
            // The Synchronized attribute locks on the instance, so concurrent add and remove calls
            // cannot lose a handler while the delegate is being combined.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                ExecuteActionEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                ExecuteActionEvent -= value;
            }
        }

        /// <summary>
        /// Does nothing when no handler is attached.
        /// </summary>
        internal void OnExecuteAction(EventArgs e)
        {
            if (ExecuteActionEvent != null)
            {
                ExecuteActionEvent(this, e);
            }
        }

        [Description("This event is used to query the state of the action (enabled, disabled, hidden)."),
        Browsable(true)]
        public event GetActionStateHandler GetActionState
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                GetActionStateEvent += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                GetActionStateEvent -= value;
            }
        }

        /// <summary>
        /// Handlers change e.ActionState in place, and the caller reads it back after this returns;
        /// with no handler, the value passed in is kept.
        /// </summary>
        internal void OnGetActionState(GetActionStateEventArgs e)
        {
            if (GetActionStateEvent != null)
            {
                GetActionStateEvent (this, e);
            }
        }
        #endregion

        #region private method
        /// <summary>
        /// Example: Append, AddToToolbar true and ShortcutKeys Ctrl+S (0x20053) give 0 | 0x20000000
        /// | 0x10000 | 0x80000 | 0x53 = 0x20090053.
        /// </summary>
        internal void AddAction (ListLabel parent)
        {
            int flags = (int) InsertionType;
            if(AddToToolbar)
                flags |= 0x20000000;
            // The Keys modifier bits are mapped to different bits: Control (0x20000) becomes
            // 0x10000, Shift (0x10000) becomes 0x20000, and Alt (0x40000) stays 0x40000.
            if((ShortcutKeys & Keys.Control) == Keys.Control)
                flags |= 0x10000;
            if((ShortcutKeys & Keys.Shift) == Keys.Shift)
                flags |= 0x20000;
            if((ShortcutKeys & Keys.Alt) == Keys.Alt)
                flags |= 0x40000;
            // This bit is set on every call, whether or not a shortcut is assigned.
            flags |= 0x80000;
            // Masking with 0xFFFF drops the Keys modifier bits, which all lie above 0xFFFF, so
            // only the key code is kept; the modifiers were already encoded above.
            flags |= (int)ShortcutKeys & 0xFFFF;
            
            parent.Core.LlDesignerAddAction(MenuId, flags, MenuText, MenuHierarchy, TooltipText, IconId, 0);
        }
        #endregion

        #region internal properties
        /// <summary>
        /// Internal so that only the owning component assigns the identifier AddAction passes on;
        /// it is not exposed in the property grid.
        /// </summary>
        internal int MenuId
        {
            get
            {
                return internalMenuId;
            }
            set
            {
                internalMenuId = value;
            }
        }

        #endregion
    }
}

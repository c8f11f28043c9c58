using System;

namespace evrilix.ListLabel13
{
    /// <summary>
    ///	This class provides state information for evrilix.ListLabel
    /// GetActionState event.
    /// </summary>
    public class GetActionStateEventArgs : EventArgs
    {
        private LlActionState internalState;

        /// <summary>
        /// Constructor.
        /// </summary>
        public GetActionStateEventArgs(LlActionState state)
        {
            // The state is set once at creation, and event handlers may overwrite it later.
            ActionState = state;
        }

        /// <summary>
        /// Gets or sets the ActionState.
        /// </summary>
        public LlActionState ActionState
        {
            get
            {
                return internalState;
            }
            set
            {
                internalState = value;
            }
        }
    }
}

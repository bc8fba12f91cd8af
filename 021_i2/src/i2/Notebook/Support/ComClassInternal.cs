using System;

namespace i2.Notebook.Support
{
    /// <summary>
    /// This class supports the plug-in infrastructure and is not intended to be used directly from your code.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.ComponentModel.Description("This class supports the plug-in infrastructure and is not intended to be used directly from your code.")]
    public sealed class ComClassInternal
    {
        /// <summary>
        /// Creating a new instance of this class is not permitted. 
        /// </summary>
        public ComClassInternal()
        {
            // Any construction throws, including construction through COM. The type exists only to
            // be visible to the plug-in infrastructure.
            throw new NotSupportedException("Creating instances of this type is not supported.");
        }
    }
}

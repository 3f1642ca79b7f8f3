using Microsoft.VisualBasic.ApplicationServices;

namespace adtchkpt.My {
    /// <summary>
    /// Overrides application base class definition.
    /// </summary>
    internal partial class MyApplication : Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase {	
        
        /// <summary>
        /// Initializes a new instance of the MyApplication class.
        /// </summary>
        public MyApplication() {
        }
    }
}

/*
 * Supplies the empty, debugger-hidden public constructor for the partial MyComputer class, which
 * extends the Visual Basic Computer type.
 */
using System.Diagnostics;

namespace adtchkpt.My {
    
    
    internal partial class MyComputer : Microsoft.VisualBasic.Devices.Computer {
        
        /// <summary>
        /// The debugger skips stepping into this constructor, and editors hide it from completion
        /// lists.
        /// </summary>
        [System.Diagnostics.DebuggerHidden()]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public MyComputer() {
        }
    }
}

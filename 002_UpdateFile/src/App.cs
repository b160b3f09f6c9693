/*
 * Defines the WPF application class; Info wraps the executing assembly in the Visual Basic
 * AssemblyInfo helper and builds a new wrapper on each read.
 */
using System.Reflection;
using Microsoft.VisualBasic.ApplicationServices;

namespace UpdateFile {
    /// <summary>
    /// Application
    /// </summary>
    internal class App : System.Windows.Application {
        /// <summary>
        /// Application Constructor
        /// </summary>
        public App() {
        }

        internal AssemblyInfo Info {
            [System.Diagnostics.DebuggerHidden]
            get {
                return new AssemblyInfo(Assembly.GetExecutingAssembly());
            }
        }
    }
}

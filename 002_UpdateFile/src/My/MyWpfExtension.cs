namespace UpdateFile.My
{
    /// <summary>
    /// The Visual Basic My objects for a WPF project; the updater uses My.Computer.
    /// </summary>
    internal static class MyWpfExtension
    {
        private static readonly Microsoft.VisualBasic.Devices.Computer s_Computer = new Microsoft.VisualBasic.Devices.Computer();

        internal static Microsoft.VisualBasic.Devices.Computer Computer
        {
            get
            {
                return s_Computer;
            }
        }
    }
}

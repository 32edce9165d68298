namespace BFupProLib {

    internal sealed partial class _IBFileUpEvents_EventProvider {

        /// <summary>
        /// The finalizer; Dispose runs the same cleanup, since C# cannot call a finalizer directly.
        /// </summary>
        ~_IBFileUpEvents_EventProvider() {
            this.ReleaseConnection();
        }

        /// <summary>
        /// Unadvises every helper still connected and releases the connection point.
        /// </summary>
        private void ReleaseConnection() {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do  {
                            _IBFileUpEvents_SinkHelper helper = ((_IBFileUpEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                }
            }
            catch (System.Exception ) {
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}

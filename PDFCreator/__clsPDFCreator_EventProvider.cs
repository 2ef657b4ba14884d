/*
 * Detaches the provider from the server's connection point. Each sink helper still in its list is
 * unadvised by the cookie it holds, and then the connection point is released.
 */
namespace PDFCreator
{
    using System;
    using System.Runtime.InteropServices;

    internal sealed partial class __clsPDFCreator_EventProvider
    {
        public void Finalize()
        {
            lock (this)
            {
                try
                {
                    // Every sink still listed is detached before the connection point goes.
                    if (this.m_ConnectionPoint != null)
                    {
                        // The loop reads the list by index and casts each entry, so the list must
                        // hold only __clsPDFCreator_SinkHelper objects.
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            __clsPDFCreator_SinkHelper helper = (__clsPDFCreator_SinkHelper)this.m_aEventSinkHelpers[index];
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        }
                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    }
                }
                catch (Exception)
                {
                    // A finalizer must not throw.
                }
                finally
                {
                    // These are cleared even when unadvising failed, so a second call finds no
                    // connection point and skips the loop.
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
        }
    }
}

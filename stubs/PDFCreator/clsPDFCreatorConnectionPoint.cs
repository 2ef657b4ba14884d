// Stands in for the PDFCreator server's connection point for its __clsPDFCreator events: it keeps
// each advised sink under a cookie of its own until that cookie is unadvised.
namespace PDFCreator
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices.ComTypes;

    public class clsPDFCreatorConnectionPoint : IConnectionPoint
    {
        private readonly SortedList<int, object> m_Sinks = new SortedList<int, object>();
        private int m_LastCookie;

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            lock (this.m_Sinks)
            {
                pdwCookie = ++this.m_LastCookie;
                this.m_Sinks.Add(pdwCookie, pUnkSink);
            }
        }

        public void Unadvise(int dwCookie)
        {
            lock (this.m_Sinks)
            {
                this.m_Sinks.Remove(dwCookie);
            }
        }

        /// <summary>
        /// A copy of the advised sinks, so a sink may unadvise while the events are raised.
        /// </summary>
        internal List<object> Sinks()
        {
            lock (this.m_Sinks)
            {
                return new List<object>(this.m_Sinks.Values);
            }
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            throw new NotImplementedException();
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            throw new NotImplementedException();
        }

        public void EnumConnections(out IEnumConnections ppEnum)
        {
            throw new NotImplementedException();
        }
    }
}

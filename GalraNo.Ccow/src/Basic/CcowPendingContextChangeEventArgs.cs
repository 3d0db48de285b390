/*
 * Carries the answer that PendingContextChange handlers give to a proposed context change: an
 * empty ConditionalAcceptanceMessage means no survey response is sent, and any text is passed to
 * the contextor as the response.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using VERGENCECONTEXTORLib;

namespace GalraNo.Ccow.Basic
{
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    public class CcowPendingContextChangeEventArgs : EventArgs
    {
        public string ConditionalAcceptanceMessage
        {
            get
            {
                return m_ConditionalAcceptanceMessage;
            }
            set
            {
                // Null is stored as empty, so the sender's emptiness check never meets null.
                m_ConditionalAcceptanceMessage = value == null ? string.Empty : value;
            }
        }

        private string m_ConditionalAcceptanceMessage = string.Empty;

        public CcowPendingContextChangeEventArgs()
        { }
    }
}

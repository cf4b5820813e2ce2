using System;
using System.Collections;

namespace PriviZo.Core.CoreService
{
    /// <summary>
    /// 广播句柄
    /// </summary>
    // BroadCast事件注册时的句柄
    internal class BroadCastHandlerInvokeList : IEnumerable, IDisposable
    {
        /// <summary>
        /// 异步调用句柄
        /// </summary>
        private Hashtable mInvokeTable = new Hashtable();

        #region Properties

        /// <summary>
        /// Returns null for an unknown token, because a Hashtable indexer yields null for a missing
        /// key.
        /// </summary>
        public BroadCastHandler this[object token]
        {
            get { return (BroadCastHandler)mInvokeTable[token]; }
        }

        public int Count
        {
            get { return this.mInvokeTable.Count; }
        }

        #endregion

        /// <summary>
        /// 登记句柄 under its token; a handler already under that token is replaced
        /// </summary>
        public void Add(BroadCastHandler handler)
        {
            mInvokeTable[handler.Token] = handler;
        }

        /// <summary>
        /// 反注册: disposes and removes the handler under the token
        /// </summary>
        public void Remove(object token)
        {
            BroadCastHandler handler = this[token];
            if (handler != null)
            {
                handler.Dispose();
                mInvokeTable.Remove(token);
            }
        }

        #region IEnumerable Members

        /// <summary>
        /// Yields only the handler values, in no defined order, since Hashtable keeps none.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            foreach (DictionaryEntry en in mInvokeTable)
            {
                yield return en.Value;
            }
        }

        #endregion

        #region IDisposable Members

        public void Dispose()
        {
            // Each handler is disposed before the table is emptied, so no bound delegate survives
            // in a handler that was removed.
            foreach (BroadCastHandler handler in this)
            {
                handler.Dispose();
            }
            mInvokeTable.Clear();
        }

        #endregion
    }
}

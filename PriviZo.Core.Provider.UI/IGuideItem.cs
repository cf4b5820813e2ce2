/*
 * Contract for one guide step: events for moving on, cancelling or finishing, a title, and a
 * general-purpose Do call.
 */
using System;

namespace PriviZo.Core.Provider.UI
{
    public interface IGuideItem
    {
        event EventHandler Next;
        event EventHandler Cancel;
        event EventHandler Done;
        string Title { get;}
        /// <summary>
        /// 用参数做一些事情
        /// </summary>
        /// <returns></returns>
         object Do(object arg);
    }
}

/*
 * Defines the contract between a step-by-step guide host and its pages. The host moves between
 * items with Prev, Next, Cancel, Error and Finish, and each item exposes its title, status and
 * control.
 */
using System.Windows;

namespace MobileDeviceHelper.DataTransport
{
    public enum GuideItemStatus
    {
        /// <summary>
        /// Waiting is 0, so a default status value is Waiting.
        /// </summary>
        Waiting = 0,
        Running,
        Done,
    }

    public interface IGuide
    {
        IGuideItem Current { get; }

        bool Prev();
        bool Next();
        bool Cancel();
        bool Error();
        bool Finish();
    }

    public interface IGuideItem
    {
        string Title { get; }
        GuideItemStatus Status { get; }
        UIElement GuideControl { get; }

        void Start();
        void Cancel();
        void Done();
        void Skip();
    }
}

/*
 * Builds the four pages of the one-key transfer wizard on a shared base that owns a StackPanel and
 * a status. Each page's Start clears and refills the panel and writes its choices straight into
 * the TransportManager singleton. The first page picks the source and target, the second sets the
 * function flags, the third runs the transfer on a worker thread and moves the guide on, and the
 * last reports the result kept in Error. The pages depend on running in this order, since each
 * reads what the earlier ones set.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Framework;
using PriviZo.Core.RemotingIpc;

namespace MobileDeviceHelper.DataTransport
{
    /// <summary>What the wizard's pages share: a title, a status and a panel that Start fills.</summary>
    public abstract class GuideItemBase : IGuideItem
    {
        protected readonly IGuide mGuide;
        protected readonly StackPanel mPanel = new StackPanel();

        protected GuideItemBase(IGuide guide, string title)
        {
            mGuide = guide;
            Title = title;
        }

        public string Title { get; private set; }
        public GuideItemStatus Status { get; protected set; }
        public UIElement GuideControl { get { return mPanel; } }

        public virtual void Start()
        {
            Status = GuideItemStatus.Running;
            // Clearing first lets a page be started again without doubling its controls.
            mPanel.Children.Clear();
        }

        public void Cancel() { Status = GuideItemStatus.Waiting; }
        public void Done() { Status = GuideItemStatus.Done; }
        public void Skip() { Status = GuideItemStatus.Done; }

        protected void AddText(string text)
        {
            mPanel.Children.Add(new TextBlock { Text = text, TextWrapping = TextWrapping.Wrap, Margin = new Thickness(0, 4, 0, 4) });
        }
    }

    /// <summary>Step 1: choose the phone to take the data from and the phone to put it on.</summary>
    public class WelcomeToRestore : GuideItemBase
    {
        public WelcomeToRestore(IGuide guide) : base(guide, "欢迎使用一键换机") { }

        public override void Start()
        {
            base.Start();
            TransportManager manager = TransportManager.Instance;
            // GetDevices drops any suite whose phone throws, so this list is a snapshot of the
            // phones that answered just now.
            List<IDeviceProxy> devices = manager.GetDevices();
            AddText("把一部手机的数据导入另一部手机。来源手机：");
            mPanel.Children.Add(DeviceBox(devices, 0, d => manager.Source = d));
            AddText("目标手机：");
            mPanel.Children.Add(DeviceBox(devices, 1, d => manager.Target = d));
        }

        private static ComboBox DeviceBox(List<IDeviceProxy> devices, int index, Action<IDeviceProxy> select)
        {
            ComboBox box = new ComboBox { ItemsSource = devices.Select(d => d.DisplayName).ToList() };
            // The selected index maps back into the same list the names were taken from; an index
            // of -1 hands null to the manager.
            box.SelectionChanged += (s, e) => select(box.SelectedIndex < 0 ? null : devices[box.SelectedIndex]);
            // Setting the index fires SelectionChanged, so the manager gets a default at once.
            // With two phones, source is 0 and target 1; with one, both are 0. With none, Min
            // gives -1 and the box stays unselected.
            box.SelectedIndex = Math.Min(index, devices.Count - 1);
            return box;
        }
    }

    /// <summary>Step 2: choose the data to move, among the functions both phones support.</summary>
    public class OutportSelector : GuideItemBase
    {
        public OutportSelector(IGuide guide) : base(guide, "选择要导入的数据") { }

        public override void Start()
        {
            base.Start();
            TransportManager manager = TransportManager.Instance;
            // SupportedFunctions reads both phones, so this page needs Source and Target from the
            // first page. The flags are reset here, and each box checked below adds its own flag
            // back.
            manager.Functions = Functions.None;
            foreach (Functions function in Enum.GetValues(typeof(Functions)))
            {
                // Functions is used as a set of flags, and a value is offered only when its bits
                // overlap what both phones support.
                if (function == Functions.None || (manager.SupportedFunctions & function) == 0) continue;
                // Each handler captures its own copy of the flag it adds or removes.
                Functions f = function;
                CheckBox box = new CheckBox { Content = f.ToString(), Margin = new Thickness(0, 2, 0, 2) };
                box.Checked += (s, e) => manager.Functions |= f;
                box.Unchecked += (s, e) => manager.Functions &= ~f;
                // The box is checked after the handlers are attached, so the Checked handler runs
                // and every offered function starts out chosen.
                box.IsChecked = true;
                mPanel.Children.Add(box);
            }
        }
    }

    /// <summary>Step 3: exports and imports on a background thread, then goes on by itself.</summary>
    public class Inporting : GuideItemBase
    {
        public Inporting(IGuide guide) : base(guide, "正在导入") { }

        public override void Start()
        {
            base.Start();
            AddText("正在传输数据，请不要断开手机……");
            TransportManager manager = TransportManager.Instance;
            Common.StartThreadTask(delegate
            {
                try
                {
                    manager.Transport();
                    // Error is the only result handed on to the completion delegate, and null
                    // means success.
                    manager.Error = null;
                }
                catch (Exception ex)
                {
                    LogHelper.WriteLog(ex);
                    manager.Error = ex.Message;
                }
                return null;
            }, null, delegate
            {
                // The status change and navigation are sent to the panel's dispatcher, so they run
                // on the thread that owns the wizard's controls.
                mPanel.Dispatcher.BeginInvoke(new Action(delegate
                {
                    Done();
                    // Done is set on both outcomes; Error decides whether the guide goes to its
                    // next page or to its error path.
                    if (manager.Error == null) mGuide.Next();
                    else mGuide.Error();
                }));
            });
        }
    }

    /// <summary>Step 4: tells how the transfer ended.</summary>
    public class Finish : GuideItemBase
    {
        public Finish(IGuide guide) : base(guide, "完成") { }

        public override void Start()
        {
            base.Start();
            TransportManager manager = TransportManager.Instance;
            // Target is read only on success, when Transport has already used it.
            AddText(manager.Error == null ? "数据已导入" + manager.Target.DisplayName + "。" : "传输失败：" + manager.Error);
        }
    }
}

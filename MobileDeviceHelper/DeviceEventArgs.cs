/*
 * Event arguments that carry no data beyond EventArgs.
 */
using System;
using System.Windows.Forms;

namespace MobileDeviceHelper
{
    public class DeviceEventArgs : EventArgs
    {
    }
}

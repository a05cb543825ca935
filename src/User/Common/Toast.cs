/*
 * Shows a message in a borderless, top-most window centred on the screen, which closes itself
 * after two seconds.
 */
namespace Common.Utils
{
    using System;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Media;
    using System.Windows.Threading;

    /// <summary>
    /// 短暂显示的提示，不需要点击，几秒后自动关闭。
    /// </summary>
    public static class Toast
    {
        public static void Show(string message)
        {
            // ShowActivated false and no taskbar entry leave keyboard focus and the taskbar as
            // they were.
            var win = new Window
            {
                WindowStyle = WindowStyle.None,
                ResizeMode = ResizeMode.NoResize,
                SizeToContent = SizeToContent.WidthAndHeight,
                WindowStartupLocation = WindowStartupLocation.CenterScreen,
                ShowInTaskbar = false,
                Topmost = true,
                ShowActivated = false,
                Background = Brushes.DimGray,
                Content = new TextBlock { Text = message, Foreground = Brushes.White, Margin = new Thickness(16, 10, 16, 10) },
            };
            // A DispatcherTimer ticks on the dispatcher of the thread that creates it, so Show has
            // to be called on a UI thread with a running dispatcher.
            var timer = new DispatcherTimer { Interval = TimeSpan.FromSeconds(2) };
            // The timer is stopped before the window closes, so Tick closes the window only once.
            timer.Tick += (s, e) => { timer.Stop(); win.Close(); };
            win.Show();
            timer.Start();
        }
    }
}

/*
 * Exercises the MyWinAppTester form by reflection, invoking its private click handlers and reading
 * private controls by field name, against a real MyWinApp window running on its own thread.
 * WithLaunchedApp wraps each check with the launch, the wait and the shutdown.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using MyWinAppTester;
using Xunit;

namespace AppTests
{
    public class MyWinAppTesterTests
    {
        const BindingFlags Private = BindingFlags.NonPublic | BindingFlags.Instance;

        /// <summary>
        /// GetField returns null for an unknown name, so a renamed field shows up here as a
        /// NullReferenceException.
        /// </summary>
        static object Field(object obj, string name) => obj.GetType().GetField(name, Private).GetValue(obj);

        static void Click(Form1 tester, string handler) =>
            typeof(Form1).GetMethod(handler, Private).Invoke(tester, new object[] { tester, EventArgs.Empty });

        // Clicks LaunchApp with MYWINAPP_PATH at the stub built beside the tests, waits for its
        // window as a user does, runs the job with cross-thread control access refused, then
        // closes the launched form on its own thread so its message loop ends.
        static void WithLaunchedApp(Action<Form1, Form> job)
        {
            Environment.SetEnvironmentVariable("MYWINAPP_PATH", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MyWinApp.exe"));
            using (var tester = new Form1())
            {
                Click(tester, "button1_Click");
                var launched = (Form)Field(tester, "testForm");
                // InvokeRequired stays false until the launched form's handle exists; once it is
                // true, the window has been created on another thread.
                while (!launched.InvokeRequired)
                    Thread.Sleep(50);
                // While this is true, touching the launched form's controls directly from this
                // thread throws, so the job shows that the tester marshals its calls.
                Control.CheckForIllegalCrossThreadCalls = true;
                try
                {
                    job(tester, launched);
                }
                finally
                {
                    // The flag is process-wide, so it is cleared before other tests run.
                    Control.CheckForIllegalCrossThreadCalls = false;
                    // Close has to run on the form's own thread, hence Invoke.
                    launched.Invoke(new MethodInvoker(launched.Close));
                }
            }
        }

        [Fact]
        public void RunTestPassesAgainstTheLaunchedApp()
        {
            WithLaunchedApp((tester, launched) =>
            {
                Click(tester, "button3_Click");
                Assert.Equal("Pass", ((TextBox)Field(tester, "textBox2")).Text);
            });
        }

        [Fact]
        public void InvokeMethodCallsTheNamedHandlerOfTheLaunchedApp()
        {
            WithLaunchedApp((tester, launched) =>
            {
                ((TextBox)Field(tester, "textBox1")).Text = "button2_Click";
                // The app's button2_Click handler adds Goodbye World to its list box.
                Click(tester, "button2_Click");
                Assert.Contains("Goodbye World", ((ListBox)Field(launched, "listBox1")).Items.Cast<object>());
            });
        }
    }
}

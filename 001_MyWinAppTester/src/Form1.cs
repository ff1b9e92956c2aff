/*
 * Drives another Windows Forms application through reflection. LaunchApp loads its assembly,
 * creates its main form and runs that form's message loop on an STA thread of its own. The other
 * buttons then call that form's handlers and read its controls by name, on that thread, through
 * the shared testForm and flags. LaunchApp must be clicked first, since the other buttons use
 * testForm.
 */
namespace MyWinAppTester {
    public class Form1 : System.Windows.Forms.Form {
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Button button2;
        private System.Windows.Forms.Button button3;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.TextBox textBox2;
        private System.ComponentModel.Container components = null;
        private System.Reflection.Assembly testAssembly = null;
        private System.Windows.Forms.Form testForm = null;
        /// <summary>
        /// Covers public, non-public, instance and static members, so private controls and handlers
        /// of the target form can be found.
        /// </summary>
        private System.Reflection.BindingFlags flags = System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static;

        public Form1() => InitializeComponent();

        protected override void Dispose(bool disposing) {
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            button1 = new System.Windows.Forms.Button();
            button2 = new System.Windows.Forms.Button();
            button3 = new System.Windows.Forms.Button();
            textBox1 = new System.Windows.Forms.TextBox();
            textBox2 = new System.Windows.Forms.TextBox();
            SuspendLayout();

            // button1
            button1.Location = new System.Drawing.Point(24, 24);
            button1.Name = "button1";
            button1.TabIndex = 0;
            button1.Text = "LaunchApp";
            button1.Click += new System.EventHandler(button1_Click);

            // button2
            button2.Location = new System.Drawing.Point(24, 120);
            button2.Name = "button2";
            button2.Size = new System.Drawing.Size(88, 23);
            button2.TabIndex = 1;
            button2.Text = "Invoke Method";
            button2.Click += new System.EventHandler(button2_Click);

            // button3
            button3.Location = new System.Drawing.Point(24, 168);
            button3.Name = "button3";
            button3.TabIndex = 2;
            button3.Text = "Run Test";
            button3.Click += new System.EventHandler(button3_Click);

            // textBox1
            textBox1.Location = new System.Drawing.Point(152, 120);
            textBox1.Name = "textBox1";
            textBox1.TabIndex = 3;
            textBox1.Text = "<method name>";

            // textBox2
            textBox2.Location = new System.Drawing.Point(152, 168);
            textBox2.Name = "textBox2";
            textBox2.TabIndex = 4;
            textBox2.Text = "<test result>";

            // Form1
            AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            ClientSize = new System.Drawing.Size(292, 273);
            Controls.AddRange(new System.Windows.Forms.Control[] {
                textBox2, textBox1, button3, button2, button1
            });
            Name = "Form1";
            Text = "Form1";
            ResumeLayout(false);
        }

        [System.STAThreadAttribute]
        private static void Main() => System.Windows.Forms.Application.Run(new Form1());

        /// <summary>
        /// Runs the given form's own message loop on the calling thread, so the tester's window
        /// keeps its separate loop.
        /// </summary>
        private static void RunApp(object state) =>
            System.Windows.Forms.Application.Run((System.Windows.Forms.Form)state);

        /// <summary>
        /// The lookup uses the name alone. An unknown name makes GetMethod return null, so binding
        /// the call to it then throws ArgumentException, and overloads sharing the name throw
        /// AmbiguousMatchException. The call runs on the target form's thread.
        /// </summary>
        private void InvokeMethod(object obj, string methodName, params object[] parms) {
            System.Type objType = obj.GetType();
            System.Reflection.MethodInfo methodInfo = objType.GetMethod(methodName, flags);
            testForm.Invoke(new System.Func<object, object[], object>(methodInfo.Invoke), obj, parms);
        }

        private object GetField(object obj, string fieldName) {
            System.Type objType = obj.GetType();
            System.Reflection.FieldInfo fieldInfo = objType.GetField(fieldName, flags);
            return fieldInfo.GetValue(obj);
        }

        /// <summary>
        /// The empty array means the property takes no index arguments.
        /// </summary>
        private object GetProperty(object obj, string propertyName) {
            System.Type objType = obj.GetType();
            System.Reflection.PropertyInfo propertyInfo = objType.GetProperty(propertyName, flags);
            return testForm.Invoke(new System.Func<object, object[], object>(propertyInfo.GetValue), obj, new object[] {});
        }

        private void button1_Click(object sender, System.EventArgs e) {
            testAssembly = System.Reflection.Assembly.LoadFrom(
                System.Environment.GetEnvironmentVariable("MYWINAPP_PATH") ??
                "C:\\MSDN\\MyWinApp\\bin\\Debug\\MyWinApp.exe");
            System.Type type = testAssembly.GetType("MyWinApp.Form1");
            testForm = (System.Windows.Forms.Form)testAssembly.CreateInstance(type.FullName);
            // Started on its own thread so that the target's Application.Run does not block this
            // form's UI thread; as a background thread it ends when this program does.
            System.Threading.Thread thread = new System.Threading.Thread(RunApp);
            thread.SetApartmentState(System.Threading.ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start(testForm);
        }

        private void button2_Click(object sender, System.EventArgs e) {
            // Passes this form as sender with empty EventArgs, which matches the EventHandler
            // signature.
            object[] parms = new object[] {this, new System.EventArgs()};
            string methodName = textBox1.Text;
            InvokeMethod(testForm, methodName, parms);
        }

        private void button3_Click(object sender, System.EventArgs e) {
            object[] parms = new object[] {this, new System.EventArgs()};
            bool result = true;
            // result starts true and any failed check sets it to false for good, so one bad round
            // of the three gives Fail.
            for (int i = 1; i <= 3; i++) {
                InvokeMethod(testForm, "button1_Click", parms);
                System.Threading.Thread.Sleep(1000);
                // Fetches the private textBox1 field, then its Text. The check needs exactly
                // "Hello World".
                string s = (string)GetProperty(GetField(testForm, "textBox1"), "Text");
                if (s != "Hello World")
                    result = false;
                System.Windows.Forms.ListBox.ObjectCollection objs =
                    (System.Windows.Forms.ListBox.ObjectCollection)GetProperty(
                        GetField(testForm, "listBox1"), "Items");
                // The list must not contain "Goodbye World" yet, because button2_Click runs only
                // after this check.
                if (objs.Contains("Goodbye World"))
                    result = false;
                InvokeMethod(testForm, "button2_Click", parms);
                System.Threading.Thread.Sleep(1000);
                InvokeMethod(testForm, "button3_Click", parms);
                System.Threading.Thread.Sleep(1000);
            }
            textBox2.Text = result ? "Pass" : "Fail";
        }
    }
}

/*
 * Stand-in for MyWinApp, the application that MyWinAppTester drives: it holds just the controls
 * and handlers that the tester calls and reads by name.
 */
namespace MyWinApp {
    public class Form1 : System.Windows.Forms.Form {
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.ListBox listBox1;

        public Form1() {
            textBox1 = new System.Windows.Forms.TextBox();
            textBox1.Location = new System.Drawing.Point(24, 24);
            listBox1 = new System.Windows.Forms.ListBox();
            listBox1.Location = new System.Drawing.Point(24, 64);
            Controls.AddRange(new System.Windows.Forms.Control[] { textBox1, listBox1 });
            Text = "MyWinApp";
        }

        [System.STAThreadAttribute]
        private static void Main() => System.Windows.Forms.Application.Run(new Form1());

        private void button1_Click(object sender, System.EventArgs e) => textBox1.Text = "Hello World";

        private void button2_Click(object sender, System.EventArgs e) => listBox1.Items.Add("Goodbye World");

        private void button3_Click(object sender, System.EventArgs e) {
            listBox1.Items.Clear();
            textBox1.Clear();
        }
    }
}

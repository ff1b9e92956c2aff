/*
 * Runs the TestAsselbly.exe generator as a separate Mono process against a library and inspects
 * the C# wrapper files it leaves in its working folder. RunCodeGen gives every run its own empty
 * folder, so each test sees only that run's output. The tests cover the wrapper for
 * ClassForTesting, a library compiled on the spot, and a run with no arguments.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using ClassForTesting;
using Xunit;

namespace AppTests
{
    public class CodeGenTests
    {
        /// <summary>
        /// The test output folder, where the generator and ClassForTesting.dll are looked up.
        /// </summary>
        static readonly string BinDir = AppDomain.CurrentDomain.BaseDirectory;

        // Runs TestAsselbly.exe under Mono in a fresh folder, as its users start it, and returns
        // that folder and what it printed.
        static string RunCodeGen(string arguments, out string folder)
        {
            // A new GUID-named folder per run, so files left by other runs never reach a test's
            // file list.
            folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            var start = new ProcessStartInfo("mono", "\"" + Path.Combine(BinDir, "TestAsselbly.exe") + "\" " + arguments)
            {
                WorkingDirectory = folder,
                UseShellExecute = false,
                RedirectStandardOutput = true,
            };
            using (Process process = Process.Start(start))
            {
                // Output is read to its end before WaitForExit, since waiting first could block
                // once the redirected pipe fills.
                string output = process.StandardOutput.ReadToEnd();
                process.WaitForExit();
                return output;
            }
        }

        [Fact]
        public void WritesOneWrapperFilePerTypeOfTheLibrary()
        {
            RunCodeGen("\"" + Path.Combine(BinDir, "ClassForTesting.dll") + "\"", out string folder);

            string source = File.ReadAllText(Path.Combine(folder, "clsTestThisOne.cs"));
            // The wrapper sits outside the wrapped type's namespace, so it creates that type and
            // not itself.
            Assert.DoesNotContain("namespace ClassForTesting", source);
            Assert.Contains("ClassForTesting.clsTestThisOne _clsTestThisOne;", source);
            Assert.Contains("this._clsTestThisOne = new ClassForTesting.clsTestThisOne();", source);
            // Declared public instance methods include property accessors, so get_Name and
            // set_Name must be forwarded as well.
            foreach (MethodInfo method in typeof(clsTestThisOne).GetMethods(BindingFlags.DeclaredOnly | BindingFlags.Public | BindingFlags.Instance))
                Assert.Contains("this._clsTestThisOne." + method.Name + "(", source);
            Assert.Contains("public string GetNameAddress() {", source);
            Assert.Contains("return this._clsTestThisOne.GetNameAddress();", source);
            Assert.Contains("this._clsTestThisOne.set_Name(value);", source);
        }

        [Fact]
        public void SkipsATypeItCannotCreateAndWritesTheNextOne()
        {
            // IShape is declared before Circle and, as an interface, cannot be instantiated, so a
            // folder holding only Circle.cs shows the run went on past it.
            string library = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".dll");
            var parameters = new System.CodeDom.Compiler.CompilerParameters { OutputAssembly = library };
            new Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(parameters,
                "namespace Shapes { public interface IShape { } public class Circle { } }");

            RunCodeGen("\"" + library + "\"", out string folder);

            Assert.Equal(new[] { "Circle.cs" }, Directory.GetFiles(folder).Select(Path.GetFileName));
        }

        [Fact]
        public void WithNoLibraryNamedPrintsUsageAndWritesNothing()
        {
            string output = RunCodeGen("", out string folder);

            Assert.Equal("To generate, specify a dll name.", output.Trim());
            // With no library named, nothing is written, not even an empty file.
            Assert.Empty(Directory.GetFileSystemEntries(folder));
        }
    }
}

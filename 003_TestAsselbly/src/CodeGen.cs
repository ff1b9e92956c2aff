/*
 * Reads a compiled library given on the command line and writes one C# source file per type it
 * defines with a public parameterless constructor, into the current directory. Main loads the
 * library and passes each type to GenerateDelegator, which builds a CodeDom tree for a same-named
 * wrapper class in the global namespace and prints it with the C# code provider.
 */
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Reflection;
using System;
using Microsoft.CSharp;


namespace TestAsselbly 
{ 
  class CodeGen 
  { 
    public CodeGen() {
    }

    //entry point     
    [STAThread] 
    public static void Main()
    {

      // load the assembly given as a command line argument
      // and write one <TypeName>.cs file per type that it can create

      string[] args = System.Environment.GetCommandLineArgs();
      // GetCommandLineArgs puts the program path at index 0, so the library path is at index 1.
      if (args.Length < 2) 
      { 
        Console.WriteLine("To generate, specify a dll name."); 
        return; 
      } 
      Assembly a = Assembly.LoadFrom(args[1]);
      // GetTypes also returns non-public and nested types, and each one gets its own file.
      foreach (Type t in a.GetTypes()) {
        GenerateDelegator (t);
      }
    } 

    public static void GenerateDelegator (Type t)
    {

      CodeCompileUnit ccu = new CodeCompileUnit(); 
      CodeNamespace sourceNS = new CodeNamespace();
      sourceNS.Imports.Add(new CodeNamespaceImport("System.Web.Services")); 
      ccu.Namespaces.Add(sourceNS);

      CodeTypeDeclaration serviceType = new CodeTypeDeclaration(t.Name);

      CodeMemberField privateServiceObject = new CodeMemberField(t, "_" + t.Name);
      serviceType.Members.Add(privateServiceObject);

      CodeConstructor constructor = new CodeConstructor();
      constructor.Attributes = MemberAttributes.Public;
      // A type with no public parameterless constructor, such as an interface or abstract class,
      // can't be created by the wrapper, so it gets no file and the next type is written.
      if (t.GetConstructor(System.Type.EmptyTypes) == null) return;
      constructor.Name = t.GetConstructor(System.Type.EmptyTypes).Name;
      CodeFieldReferenceExpression fieldRef = new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), privateServiceObject.Name);

      // Add code to constructor: "_StocksService = new StocksService();"
      CodeObjectCreateExpression objectCreate = new CodeObjectCreateExpression(t);
      CodeAssignStatement assignStatement = new CodeAssignStatement(fieldRef, objectCreate);
      constructor.Statements.Add(assignStatement);

      serviceType.Members.Add(constructor);

      //Add methods
      
      MethodInfo[] methods = t.GetMethods(BindingFlags.DeclaredOnly | BindingFlags.Public | BindingFlags.Instance | BindingFlags.InvokeMethod);
      foreach ( MethodInfo method in methods )
      {
        CodeMemberMethod memberMethod = new CodeMemberMethod();
        memberMethod.Name = method.Name;
        memberMethod.Attributes = MemberAttributes.Public | MemberAttributes.Final;
        // FullName writes a qualified name such as System.String, so no extra using directive is
        // needed.
        memberMethod.ReturnType = new CodeTypeReference(method.ReturnType.FullName);
        // The body forwards the call and its arguments to the wrapped object.
        CodeMethodInvokeExpression call = new CodeMethodInvokeExpression(fieldRef, method.Name);
        ParameterInfo[] paraminfos = method.GetParameters();
        foreach (ParameterInfo paraminfo in paraminfos) {
          memberMethod.Parameters.Add(new CodeParameterDeclarationExpression( paraminfo.ParameterType, paraminfo.Name ));
          call.Parameters.Add(new CodeArgumentReferenceExpression(paraminfo.Name));
        }
        if (method.ReturnType == typeof(void))
          memberMethod.Statements.Add(call);
        else
          memberMethod.Statements.Add(new CodeMethodReturnStatement(call));

        serviceType.Members.Add(memberMethod);
      }

      sourceNS.Types.Add(serviceType);
     
      //create and output the CS file        
      CSharpCodeProvider codeProvider = new CSharpCodeProvider();
      System.CodeDom.Compiler.ICodeGenerator gen = codeProvider.CreateGenerator();
      // The file is named by the short type name and overwritten, so same-named types from
      // different namespaces replace each other.
      StreamWriter sourceWriter = new StreamWriter(t.Name + ".cs", false);
      gen.GenerateCodeFromCompileUnit(ccu, sourceWriter, new CodeGeneratorOptions()); 
      sourceWriter.Close();   
    } 
  } 
}

// The host example: does Revit's part, and no more, for one add-in class (Revit is a host program that can't be had here).
//   mono RevitHost.exe <assembly> <class> [model file] [message]
// An IExternalCommand gets Execute on a document opened from the model file, with the message, and the Result is printed;
// an IExternalApplication gets OnStartup with version "2016", what it created is printed, then OnShutdown.
using System;
using System.IO;
using System.Reflection;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

static class Program
{
    [STAThread]
    static int Main(string[] args)
    {
        if (args.Length < 2)
        {
            Console.Error.WriteLine("usage: RevitHost.exe <assembly> <class> [model file] [message]");
            return 2;
        }
        string assemblyPath = Path.GetFullPath(args[0]);
        object addIn = Assembly.LoadFrom(assemblyPath).CreateInstance(args[1]);
        if (addIn == null)
        {
            Console.Error.WriteLine("no class " + args[1] + " in " + assemblyPath);
            return 2;
        }

        if (addIn is IExternalApplication app)
        {
            var controlled = new UIControlledApplication("2016");
            Console.WriteLine("OnStartup: " + Run(() => app.OnStartup(controlled)));
            controlled.PrintRibbon(Console.Out);
            Console.WriteLine("OnShutdown: " + Run(() => app.OnShutdown(controlled)));
            return 0;
        }

        var command = (IExternalCommand)addIn;
        Document document = args.Length > 2 && args[2] != "" ? ModelFile.Open(args[2]) : new Document();
        string message = args.Length > 3 ? args[3] : "";
        var data = new ExternalCommandData(new UIApplication(document));
        Console.WriteLine("Result: " + Run(() => command.Execute(data, ref message, new ElementSet())));
        if (message != "") Console.WriteLine("Message: " + message);
        ModelFile.WriteTags(document, Console.Out);
        return 0;
    }

    static string Run(Func<Result> call)
    {
        try { return call().ToString(); }
        catch (Exception e) { return "exception: " + (e.InnerException ?? e); }
    }
}

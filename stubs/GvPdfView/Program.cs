// Stand-in for the PDF viewer GvPdfView.exe, an outside program that cannot be had here. It takes
// the PDF's path and checks that the file is there; it renders nothing.
using System;
using System.IO;

static class Program
{
    static int Main(string[] args)
    {
        bool there = args.Length > 0 && File.Exists(args[0]);
        Console.WriteLine((there ? "PDF: " : "No PDF: ") + string.Join(" ", args));
        return there ? 0 : 1;
    }
}

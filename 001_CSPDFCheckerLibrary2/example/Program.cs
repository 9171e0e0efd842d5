using System;
using CSPDFCheckerLibrary2;

// Usage: mono PdfCheckExample.exe file.pdf
class Program
{
    static MyPDFCheckerLibrary pdf = new MyPDFCheckerLibrary();

    static void Print(string check, bool result)
    {
        Console.WriteLine(check + ": " + result);
        for (int i = 0; i < pdf.ErrCount(); i++)
            Console.WriteLine("  " + pdf.ErrGet(i).ErrID + " " + pdf.ErrGet(i).ErrInfo);
    }

    static void Main(string[] args)
    {
        bool open = pdf.Open(args[0]);
        Print("Open", open);
        if (!open) return;
        int pages = 0;
        bool num = pdf.GetPdfPageNum(ref pages);
        Print("GetPdfPageNum " + pages, num);
        for (int page = 1; page <= pages; page++)
            Print("PageCheack " + page, pdf.PageCheack(page));
        Print("GetThumbCheck", pdf.GetThumbCheck());
        Print("EncryptCheck", pdf.EncryptCheck());
        Print("FontCheck", pdf.FontCheck());
        Print("OpenActionCheck", pdf.OpenActionCheck());
        Print("OutlinesCheck", pdf.OutlinesCheck());
        Console.WriteLine("GetOutlinesNum: " + pdf.GetOutlinesNum());
    }
}

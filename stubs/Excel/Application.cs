// Stand-in for the spreadsheet program: CreateObject("Excel.Application") finds this class by its ProgId.
using System;
using System.Runtime.InteropServices;

namespace ExcelStandIn
{
    [ProgId("Excel.Application")]
    public class Application
    {
        public Workbooks Workbooks { get; } = new Workbooks();
        public bool Visible { get; set; }
    }

    public class Workbooks
    {
        /// <summary>Writes one line naming the file and does no more.</summary>
        public object Open(string fileName)
        {
            Console.WriteLine("Excel.Application: open " + fileName);
            return null;
        }
    }
}

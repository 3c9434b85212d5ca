// Stand-in for ResultsDConv.exe (the data-convert/structure-update program). The database structure
// here is db/schema.sql, loaded by db/setup, so there is nothing to convert: it reports that and ends.
using System;

static class Program
{
    static int Main(string[] args)
    {
        Console.WriteLine("ResultsDConv: the database structure is kept by db/schema.sql (bash db/setup); nothing to convert.");
        return 0;
    }
}

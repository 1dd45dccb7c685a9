using System;
using SYRITRA.MXF;

// Prints the football plays of an MXF file, each with its camera angles.
class Program
{
    static int Main(string[] args)
    {
        var parsed = MxfParser.Parse(args[0]);
        if (parsed == null)
        {
            Console.Error.WriteLine("Cannot parse " + args[0]);
            return 1;
        }
        foreach (var play in Football.Parse(parsed))
        {
            Console.WriteLine(play);
            foreach (var angle in play.Angles)
                Console.WriteLine("  " + angle.View + ": " + angle.MarkIn + " - " + angle.MarkOut);
        }
        return 0;
    }
}

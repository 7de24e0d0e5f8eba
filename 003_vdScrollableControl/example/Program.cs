using System;

// Reads the control's start-up flag, as a host of the control would.
class Program
{
    static void Main()
    {
        vdScrollableControl.Dump.StartUp = false;
        Console.WriteLine("Dump.StartUp = {0}", vdScrollableControl.Dump.StartUp);
    }
}

/*
 * Connects to a simulator on this machine, registers as a plugin, and prints the connect and
 * register answers, every train, the first train's details and its timetable stops.
 */
using System;
using STSPluginLib;

class Program
{
    static void Main()
    {
        using (var sts = new STSPluginConnection("127.0.0.1"))
        {
            Console.WriteLine(sts.Connect());
            Console.WriteLine(sts.Register("Beispiel", "ELROREX", "1.0", 1, "Listet die Züge"));
            var trains = sts.Zugliste();
            trains.Züge.ForEach(Console.WriteLine);
            // Züge[0] throws when the train list is empty.
            Console.WriteLine(sts.Zugdetails(trains.Züge[0].ZID));
            sts.Zugfahrplan(trains.Züge[0].ZID).Fahrplan.ForEach(Console.WriteLine);
        }
    }
}

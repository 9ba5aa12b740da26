// Stand-in for Launcher.exe, the updater that the update site serves: it only says it was started.
class Program
{
    static void Main(string[] args) =>
        System.Console.WriteLine("Launcher started with " + string.Join(" ", args));
}

// Drives a router: prints its device name, the login result and the network-mode switch result.
// Usage: mono RouterExample.exe GATEWAY USER PASSWORD
using System;
using Galvorio;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length != 3)
        {
            Console.WriteLine("usage: RouterExample GATEWAY USER PASSWORD");
            return 2;
        }
        var router = new Router(args[0], args[1], args[2]);
        Console.WriteLine("DeviceName: {0}", router.DeviceName);
        Console.WriteLine("Login: {0}", router.Login());
        try
        {
            Console.WriteLine("Restart: {0}", router.Restart());
        }
        catch (Exception e)
        {
            Console.WriteLine("Restart failed: {0}", e.Message);
        }
        return 0;
    }
}

/*
 * Starts the program named by the first argument, passes the second as its argument string, waits
 * for it to exit, and prints any exception's message.
 */
using System;
using System.Diagnostics;
using System.Runtime.Remoting.Messaging;

namespace ConsoleApplication2
{
    class Program
    {
       
        static void Main(string[] args)
        {
            try
            {
                // With any other argument count, nothing runs and the program exits silently.
                if (args.Length == 2)
                {
                    Process mProcess = new Process();
                    mProcess.StartInfo.FileName = args[0];
                    mProcess.StartInfo.Arguments = args[1];
                    mProcess.Start();
                    mProcess.WaitForExit();


                }



            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }

        }
        

        
    }
}

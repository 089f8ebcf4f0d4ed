// Stand-in for the person at the host's command line: each prompt is printed and answered by the
// next line of standard input. With no line left the prompt is cancelled, as Esc would do.
using System;
using System.Runtime.InteropServices;

namespace CadHost
{
    public static class Prompts
    {
        public static string Ask(string prompt)
        {
            Console.WriteLine("prompt: " + (prompt ?? "").Trim());
            string answer = Console.In.ReadLine();
            if (answer == null) throw new COMException("The prompt was cancelled (no answer on standard input)");
            Console.WriteLine("answer: " + answer);
            return answer;
        }
    }
}

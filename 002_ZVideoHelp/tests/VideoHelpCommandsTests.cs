/*
 * Runs Z_Video_Help commands end to end and checks what they start, with shell scripts standing in
 * for the browser or a video and TestKit.Kit supplying the temp folder, the "Pinternet" setting,
 * the dialog replies and the command run. Each script appends one line per start to a log, which
 * Starts polls and reads. The browser, folder and empty-setting cases check one command at a time.
 * The question-chain theory pairs four commands with their expected question count and the ordered
 * links the browser must receive.
 */
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Xunit;
using static TestKit.Kit;

namespace Z_Video_Help.Tests
{
    public class VideoHelpCommandsTests
    {
        /// <summary>A program that notes each start (its arguments) in the log; it stands for the browser or a video.</summary>
        static string Recorder(string path, string log)
        {
            File.WriteAllText(path, "#!/bin/sh\necho \"start $@\" >> '" + log + "'\n");
            // The script has to be executable before the command starts it, so the test waits for
            // chmod to exit first.
            Process.Start("chmod", "+x '" + path + "'").WaitForExit();
            return path;
        }

        static string[] Starts(string log, int count)
        {
            // Polls up to 100 times at 50 ms each, about five seconds, until the log has at least
            // count lines, because the started programs run independently of the test.
            for (int i = 0; i < 100 && (!File.Exists(log) || File.ReadAllLines(log).Length < count); i++) Thread.Sleep(50);
            // A missing log gives an empty array, so the assertion shows that nothing started
            // rather than failing on a file error.
            return File.Exists(log) ? File.ReadAllLines(log).Select(l => l.Trim()).ToArray() : new string[0];
        }

        static string Run(string command, string pinternet, params DialogResult[] replies)
        {
            Setting("Pinternet", pinternet);
            string output = null;
            // The output comes back through the lambda, since Answering's own result is ignored in
            // this helper.
            Answering(() => output = RunCommand(typeof(VideoHelpCommands).Assembly, command), replies);
            return output;
        }

        [Theory]
        [InlineData("Справка_ОВ", "http://youtu.be/hETtfWvG9gs")]
        [InlineData("Справка_R_Vubor", "http://youtu.be/MXKTl0-xjAI")]
        [InlineData("Справка_SechOb", "https://youtube.com/watch?v=WnFnZWQs5C8")]
        [InlineData("Справка_podAcad", "http://youtu.be/OoYUu5Uibkw")]
        [InlineData("Справка_Rastrpod", "http://youtu.be/cinfCmvouik")]
        [InlineData("Справка_podexel", "https://www.youtube.com/watch?v=JHhULw9dXpU")]
        [InlineData("Справка_Zap_zon", "http://youtu.be/3F8lx-XliHQ")]
        [InlineData("Справка_Ras_Pro", "http://youtu.be/DLvmNS1Kr0c")]
        [InlineData("Справка_TabText", "!!!!!!!!!!!!!!!!!!!!!ww.youtube.com/watch?v=vUqU4Vot-hc")]
        [InlineData("Справка_НарисТрассу", "http://youtu.be/GpYbi29um68")]
        [InlineData("Справка_СнятьДанные", "http://youtu.be/GpYbi29um68")]
        [InlineData("Справка_ОбщийБассейн", "http://youtu.be/GpYbi29um68")]
        [InlineData("СправкаРазбитьБассейн", "http://youtu.be/GpYbi29um68")]
        [InlineData("Vid_Папка", "http://www.youtube.com/watch?v=vUqU4Vot-hc")]
        public void ABrowserSettingStartsTheBrowserWithTheCommandsLink(string command, string link)
        {
            string dir = TempDir("zvh_browser"), log = Path.Combine(dir, "log");
            Run(command, Recorder(Path.Combine(dir, "browser"), log));
            Assert.Equal(new[] { "start " + link }, Starts(log, 1));
        }

        [Theory]
        [InlineData("Справка_ОВ", "Общая информация.wmv")]
        [InlineData("Справка_R_Vubor", "Задание папки объекта.wmv")]
        [InlineData("Справка_SechOb", "Задание сечений.wmv")]
        [InlineData("Справка_podAcad", "Создание подосновы в ACAD.wmv")]
        [InlineData("Справка_Rastrpod", "Растр.wmv")]
        [InlineData("Справка_podexel", "Созданиение подоснов в СПб.wmv")]
        [InlineData("Справка_Zap_zon", "Запретные зоны.wmv")]
        [InlineData("Справка_Ras_Pro", "Разметка зоны проектирования.wmv")]
        public void AFolderSettingOpensTheCommandsVideoInThatFolder(string command, string video)
        {
            // Mono opens a file by running it, so each video here is a program that notes its start.
            string dir = TempDir("zvh_folder"), log = Path.Combine(dir, "log");
            Recorder(Path.Combine(dir, video), log);
            // The setting is the folder with a trailing backslash, and the test expects the video
            // named in the data, inside that folder, to be started with no arguments.
            Run(command, dir + "\\");
            Assert.Equal(new[] { "start" }, Starts(log, 1));
        }

        /// <summary>Answered Yes, No, Cancel: the Yes opens one more video, Cancel (or the last question) ends.</summary>
        [Theory]
        [InlineData("Справка_run_Podgot", 3, "http://youtu.be/J1nt8ee64gc", "http://youtu.be/okEULQ9H_BQ")]
        [InlineData("Справка_Cysh", 3, "http://youtu.be/zQF4pIafpps")]
        [InlineData("Справка_Trass", 2, "http://youtube.com/watch?v=B7b574tdnqs")]
        [InlineData("Справка_Korlin", 3, "http://youtu.be/W7I6jY3qemk")]
        public void EachYesOpensOneMoreVideoAndCancelEndsTheQuestions(string command, int questions, params string[] links)
        {
            string dir = TempDir("zvh_chain"), log = Path.Combine(dir, "log");
            Setting("Pinternet", Recorder(Path.Combine(dir, "browser"), log));
            var asked = Answering(() => RunCommand(typeof(VideoHelpCommands).Assembly, command),
                DialogResult.Yes, DialogResult.No, DialogResult.Cancel);
            // For example, Справка_Trass expects only two questions for the same three replies,
            // while the other commands expect three.
            Assert.Equal(questions, asked.Count);
            // Starts waits for as many lines as there are expected links. For Справка_run_Podgot
            // it waits for two lines, which must match the two links in order.
            Assert.Equal(links.Select(l => "start " + l), Starts(log, links.Length));
        }

        [Theory]
        [InlineData("Справка_ОВ")]
        [InlineData("Справка_TabText")]
        public void AnEmptySettingEndsTheCommandBeforeAnythingStarts(string command)
        {
            // With an empty setting, the test only checks that the output contains no "Exception".
            string output = Run(command, "");
            Assert.DoesNotContain("Exception", output);
        }
    }
}

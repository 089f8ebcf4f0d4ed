/*
 * Registers AutoCAD commands that each open a help video, either a local .wmv file or an online
 * link, chosen by one per-user setting. Every command first reads the "Pinternet" value with
 * Interaction.GetSetting into the shared stroka field and returns at once when it is empty.
 * Several commands chain Yes/No/Cancel prompts: Yes opens that video and moves on to the next
 * prompt, No skips to the next prompt, and Cancel ends the command. The commands from
 * Справка_Korlin on have no folder branch and always start the setting as a program with the link
 * as its argument.
 */
using System.Diagnostics;
using Autodesk.AutoCAD.Runtime;
using Microsoft.VisualBasic;

namespace Video_Help
{
    /// <summary>
    /// Each command reads the "Pinternet" setting from the ZaldaTra/Startup registry section and
    /// interprets it in one of two ways. A value ending in a backslash is a local folder, so a
    /// video file name is appended to it and the file is opened directly. Any other value is
    /// treated as a browser executable, and the video link is passed to it as the argument.
    /// </summary>
    public class HelpCommands
    {
        public string Caption;
        /// <summary>
        /// Length of stroka, set at the start of each command that uses it. Справка_run_Podgot and
        /// Справка_Cysh reuse it for every later prompt, so it must stay in step with stroka for
        /// the whole call.
        /// </summary>
        public int PathLength;
        /// <summary>
        /// Holds the setting read by the command now running. Every command overwrites it before
        /// use, so no value carries over from one command to the next.
        /// </summary>
        public string stroka;

        /// <summary>
        /// Gives the COM document object for the drawing that is active in the AutoCAD editor,
        /// looked up again on every read.
        /// </summary>
        public Autodesk.AutoCAD.Interop.AcadDocument ThisDrawing
        {
            get
            {
                // GetAcadDocument returns a plain object, so the cast to the interop AcadDocument
                // type is needed for typed access.
                return (Autodesk.AutoCAD.Interop.AcadDocument)Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument);
            }
        }

        /// <summary>
        /// The CommandMethod attribute registers the method under this name at the AutoCAD command
        /// line; every method below is registered the same way.
        /// </summary>
        [CommandMethod("Справка_ОВ")]
        public void Справка_ОВ()
        {
            // The default of "" applies when the key is absent. With nothing to open, the command
            // then returns before the Mid call, which only accepts a start of 1 or more.
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            // Strings.Len gives 0 for an empty string, which the next line uses to stop early.
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            // Strings.Mid is 1-based, so a start of PathLength picks the last character. For
            // D:\Video\ (9 characters), Mid(stroka, 9, 1) is a backslash and the folder branch
            // runs; for a path ending in .exe it yields "e" and the program branch runs.
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                // Starts the program named by the setting and passes the link as its command-line
                // argument.
                Process.Start(stroka, "http://youtu.be/hETtfWvG9gs");
            }
            else
            {
                // The concatenation adds no separator, which is why the folder form must end in a
                // backslash: D:\Video\ becomes D:\Video\Общая информация.wmv.
                Process.Start(stroka + @"Общая информация.wmv");
            }
        }

        [CommandMethod("Справка_R_Vubor")]
        public void Справка_R_Vubor()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            // The same empty check as in Справка_ОВ; without it, Mid would be called with a start
            // of 0.
            if (PathLength == 0) { return; }
            // The same folder-or-program test as in Справка_ОВ, with a different link and file
            // name.
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, " http://youtu.be/MXKTl0-xjAI");
            }
            else
            {
                Process.Start(stroka + @"Задание папки объекта.wmv");
            }
        }

        [CommandMethod("Справка_SechOb")]
        public void Справка_SechOb()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            // The same empty-check-then-branch pattern, repeated in each single-video command down
            // to Справка_Ras_Pro.
            if (PathLength == 0) { return; }
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, "https://youtube.com/watch?v=WnFnZWQs5C8");
            }
            else
            {
                Process.Start(stroka + @"Задание сечений.wmv");
            }
        }

        [CommandMethod("Справка_podAcad")]
        public void Справка_podAcad()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, "http://youtu.be/OoYUu5Uibkw");
            }
            else
            {
                Process.Start(stroka + @"Создание подосновы в ACAD.wmv");
            }
        }

        [CommandMethod("Справка_Rastrpod")]
        public void Справка_Rastrpod()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, " http://youtu.be/cinfCmvouik");
            }
            else
            {
                Process.Start(stroka + @"Растр.wmv");
            }
        }

        [CommandMethod("Справка_run_Podgot")]
        public void Справка_run_Podgot()
        {
            // The value is read once, and every branch and prompt below reuses it.
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                // The main video starts before any prompt appears.
                Process.Start(stroka, " http://youtu.be/J1nt8ee64gc");
            }
            else
            {
                Process.Start(stroka + @"Геоподоснова_черн_земля.wmv");
            }
            // The prompts come after the main video has been started. Answering Cancel does not
            // stop it; Cancel only skips the remaining offers.
            var res = Interaction.MsgBox("Вас интересует создание геоподосновы подосновы  из нескольких вложенных чертежей ",
                MsgBoxStyle.YesNoCancel);
            // Cancel ends the whole command, No falls through to the next prompt, and Yes opens
            // that video and then goes on. For example, the answers No, Yes, Cancel open the main
            // video and the video for the second prompt only.
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                // stroka and PathLength still hold the values read at the top of the method, so
                // every prompt takes the same folder-or-program branch as the main video.
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/okEULQ9H_BQ");
                }
                else
                {
                    Process.Start(stroka + "Подоснова из вложенных чертежей.wmv");
                }
            }
            // The second prompt is handled the same way. Each later prompt is reached only when
            // the earlier ones were not cancelled.
            res = Interaction.MsgBox("Вас интересует создание подосновы красной земли", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/okEULQ9H_BQ");
                }
                else
                {
                    Process.Start(stroka + "Геоподоснова красная.wmv");
                }
            }
            // The third prompt, again with Cancel ending the command and Yes opening one video.
            res = Interaction.MsgBox("Вас интересует пример работы с большой подосновой", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/XYXlAIioU1Y");
                }
                else
                {
                    Process.Start(stroka + "Геоподоснова 2.wmv");
                }
            }
            // The last prompt. Any answer other than Cancel simply lets the method finish.
            res = Interaction.MsgBox("Вас интересует создание 3D модели на растровой подоснове", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://www.youtube.com/watch?v=vUqU4Vot-hc");
                }
                else
                {
                    Process.Start(stroka + "Геоподоснова 2.wmv");
                }
            }
        }

        [CommandMethod("Справка_podexel")]
        public void Справка_podexel()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            // The same folder-or-program test; the local file name is appended to the folder
            // exactly as written.
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, "https://www.youtube.com/watch?v=JHhULw9dXpU");
            }
            else
            {
                Process.Start(stroka + "Созданиение подоснов в СПб.wmv");
            }
        }

        [CommandMethod("Справка_Zap_zon")]
        public void Справка_Zap_zon()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            // The same folder-or-program test as in the other single-video commands.
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, "http://youtu.be/3F8lx-XliHQ");
            }
            else
            {
                Process.Start(stroka + "Запретные зоны.wmv");
            }
        }

        [CommandMethod("Справка_Ras_Pro")]
        public void Справка_Ras_Pro()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            // The same folder-or-program test as in the other single-video commands.
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, "http://youtu.be/DLvmNS1Kr0c");
            }
            else
            {
                Process.Start(stroka + "Разметка зоны проектирования.wmv");
            }
        }

        [CommandMethod("Справка_Cysh")]
        public void Справка_Cysh()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            // The empty check comes before any prompt, so with no setting the user is never asked
            // anything.
            if (PathLength == 0) { return; }
            // Unlike Справка_run_Podgot, nothing opens before the first prompt. A video starts
            // only when an answer is Yes.
            var res = Interaction.MsgBox("Вас интересует общие сведения о задании сущ.сетей", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                // The branch is tested separately inside each Yes case, using the PathLength read
                // at the top.
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/zQF4pIafpps");
                }
                else
                {
                    Process.Start(stroka + "Задание существующих сетей общий случай.wmv");
                }
            }
            // The second prompt. It is reached after Yes or No on the first one, but not after
            // Cancel.
            res = Interaction.MsgBox("Вас интересует пример работы с большой подосновой", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/XYXlAIioU1Y");
                }
                else
                {
                    Process.Start(stroka + "Пример получения подосновы большого объекта.wmv");
                }
            }
            // The final prompt. Yes opens its video, and any answer then ends the command.
            res = Interaction.MsgBox("Вас интересует 1.3.Задание существующих коммуникацийе", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://www.youtube.com/watch?v=vUqU4Vot-hc");
                }
                else
                {
                    Process.Start(stroka + "1.3.Задание существующих коммуникаций.wmv");
                }
            }
        }

        [CommandMethod("Справка_Trass")]
        public void Справка_Trass()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            // The same empty check as in the other commands; without it, the Mid calls inside the
            // Yes branches would get a start of 0.
            if (PathLength == 0) { return; }
            // Two prompts, each handled as in Справка_Cysh: Cancel stops, No skips and Yes opens
            // the video.
            var res = Interaction.MsgBox("Вас интересует раздел Проектирование плана (начало)? ", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtube.com/watch?v=B7b574tdnqs");
                }
                else
                {
                    Process.Start(stroka + "Проектирование плана начало.wmv");
                }
            }
            // The second prompt is reached only if the first one was not cancelled.
            res = Interaction.MsgBox("Вас интересует раздел  Проектирование на плане В1? ", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtube.com/watch?v=B7b574tdnqs");
                }
                else
                {
                    Process.Start(stroka + "Проектирование на плане В1.wmv");
                }
            }
        }

        [CommandMethod("Справка_Korlin")]
        public void Справка_Korlin()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            // The empty check uses stroka.Length here. GetSetting returns the "" default when the
            // key is absent, so stroka is not null at this point.
            if (stroka.Length == 0) { return; }
            var res = Interaction.MsgBox("Вас интересует раздел Общие сведения о коррекции? ", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                // There is no trailing-backslash test. The setting is always started as a program
                // with the link as its argument, whatever form it has.
                Process.Start(stroka, "http://youtu.be/W7I6jY3qemk");
            }
            // Each further prompt follows the same rule: Cancel returns, No moves on, and Yes
            // starts the link and moves on.
            res = Interaction.MsgBox("Вас интересует раздел Создание профиля сети К1? ", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                Process.Start(stroka, "http://youtube.com/watch?v=dMsqsQxwPR0");
            }
            res = Interaction.MsgBox("Вас интересует раздел Создание профиля сети К2? ", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                Process.Start(stroka, "http://youtu.be/BbUTi9UTIL8");
            }
            // Prompts keep running in order until the user cancels or the list ends.
            res = Interaction.MsgBox("Вас интересует Проектирование профиля В1", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                Process.Start(stroka, "http://youtu.be/u3XWJMu1pNw");
            }
            res = Interaction.MsgBox("Вас интересует Проектирование профиля В2", MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                Process.Start(stroka, "http://youtu.be/M4KQL9cTweY");
            }
            // The last prompt of the chain. After it, the method returns whatever the answer.
            res = Interaction.MsgBox("Вас интересуют Действия при комплексном проектировании объекта",
                MsgBoxStyle.YesNoCancel);
            if (res == MsgBoxResult.Cancel)
            {
                return;
            }
            else if (res == MsgBoxResult.Yes)
            {
                Process.Start(stroka, "http://yo!!!.be/-P!!!!!qr3H8");
            }
        }

        [CommandMethod("Справка_TabText")]
        public void Справка_TabText()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            // Single-link commands from here on: one empty check, then one start with no prompt
            // and no folder branch.
            if (stroka.Length == 0) { return; }
            Process.Start(stroka, "!!!!!!!!!!!!!!!!!!!!!ww.youtube.com/watch?v=vUqU4Vot-hc");
        }

        [CommandMethod("Справка_НарисТрассу")]
        public void Справка_НарисТрассу()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            // Returns without any message when the setting is empty, like the commands above.
            if (stroka.Length == 0) { return; }
            // Starts the configured program with the link, the same pattern the following commands
            // use.
            Process.Start(stroka, "http://youtu.be/GpYbi29um68");
        }

        [CommandMethod("Справка_СнятьДанные")]
        public void Справка_СнятьДанные()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            // The same pattern as Справка_НарисТрассу.
            Process.Start(stroka, "http://youtu.be/GpYbi29um68");
        }

        [CommandMethod("Справка_ОбщийБассейн")]
        public void Справка_ОбщийБассейн()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            // The same pattern as Справка_НарисТрассу.
            Process.Start(stroka, "http://youtu.be/GpYbi29um68");
        }

        [CommandMethod("СправкаРазбитьБассейн")]
        public void СправкаРазбитьБассейн()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            // The same pattern as Справка_НарисТрассу.
            Process.Start(stroka, "http://youtu.be/GpYbi29um68");
        }

        [CommandMethod("Vid_Папка")]
        public void Vid_Папка()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            // The same single-link pattern, ending the list of commands.
            Process.Start(stroka, "http://www.youtube.com/watch?v=vUqU4Vot-hc");
        }
    }
}

/*
 * Help commands that each read one stored setting and open a training video for a topic, either as
 * a local .wmv file or as a web link passed to a program. Every command first reads the setting
 * into the shared stroka field and returns at once when it is empty. Most commands then check the
 * setting's last character to choose folder mode or link mode. The rest skip that check and always
 * start the setting as a program with a link. The multi-topic commands ask a chain of
 * Yes/No/Cancel questions: Yes opens a video and moves on, No skips that topic, and Cancel ends
 * the command.
 */
using Microsoft.VisualBasic;
using System.Diagnostics;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Geometry;

namespace Z_Video_Help
{
    /// <summary>
    /// Each public method is a separate command with no shared setup. The fields hold state only
    /// for the current call, because every command reassigns stroka before using it.
    /// </summary>
    public class VideoHelpCommands
    {
        public string HelpNote;
        /// <summary>
        /// Character count of stroka. Only the commands that branch on the last character set it,
        /// and every later Mid check in the same call reuses it. For a setting of C:\Video\ it is
        /// 9.
        /// </summary>
        public int PathLength;
        /// <summary>
        /// The setting read at the start of each command. In folder mode it is a directory ending
        /// in a backslash; otherwise it is a program path that is started with a link as its
        /// argument.
        /// </summary>
        public string stroka;
        
        
        /// <summary>
        /// Opens the general-information video. GetSetting reads the value Pinternet in section
        /// Startup under the ZaldaTra application key in the current user's registry area. A
        /// missing value yields the empty default, so stroka is never null here.
        /// </summary>
        [CommandMethod("Справка_ОВ")]
        public void Справка_ОВ()
        {
            //Открываем каталог с видеороликами. Каталог из настроек ЕРП
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            // The setting's last character picks the mode. A trailing backslash means a video
            // folder, so the local file is opened. Anything else is treated as a browser
            // executable and given the URL. With an empty setting PathLength is 0, and the
            // command returns before the Mid call, since there is nothing to open.
            if (PathLength == 0) { return; }
            // Strings.Mid is 1-based, so starting at PathLength returns exactly the last
            // character. For C:\Video\ (length 9), Mid(stroka, 9, 1) gives the backslash and the
            // else branch runs.
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                // Starts stroka as a program with the link as its command-line argument. If stroka
                // names nothing that can be started, Process.Start throws and the exception leaves
                // the command, since nothing here catches it.
                Process.Start(stroka, @"http://youtu.be/hETtfWvG9gs");
            }
            else
            {
                // The local path is stroka plus the file name. Process.Start opens it with
                // whatever program the shell associates with .wmv.
                Process.Start(stroka + @"Общая информация.wmv");
            }

        }



        /// <summary>
        /// Object-folder video, using the same read, empty check and two-mode rule as Справка_ОВ.
        /// </summary>
        [CommandMethod("Справка_R_Vubor")]
        // Процедура Выбора
        public void Справка_R_Vubor()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            // The empty check must come before Mid. With PathLength 0, Mid would be called with
            // start position 0, and Strings.Mid rejects positions below 1 with an exception.
            if (PathLength == 0) { return; }
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, @" http://youtu.be/MXKTl0-xjAI");

            }
            else
            {
                // The file name is appended with no separator, so this relies on the trailing
                // backslash found by the test above. For example, C:\Video\ becomes
                // C:\Video\Задание папки объекта.wmv.
                Process.Start(stroka + @"Задание папки объекта.wmv");
            }

        }

        //Создание справки с сечениями ов
        [CommandMethod("Справка_SechOb")]

        // Процедура справка область с сечениями
        public void Справка_SechOb()
        {
            // Sections video, with the same empty check and mode rule as the commands above.
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, @"https://youtube.com/watch?v=WnFnZWQs5C8");
            }
            else
            {
                Process.Start(stroka + @"Задание сечений.wmv");
            }

        }



        // Процедура справка по подоснове
        [CommandMethod("Справка_podAcad")]


        // Процедура Подосновы
        public void Справка_podAcad()
        {
            // Base-map video, following the same single-video pattern.
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {

                Process.Start(stroka, @"http://youtu.be/OoYUu5Uibkw");
            }
            else
            {
                Process.Start(stroka + @"Создание подосновы в ACAD.wmv");
            }

        }


        [CommandMethod("Справка_Rastrpod")]
        // Процедура создание растровой подосновы
        public void Справка_Rastrpod()
        {
            // Raster base-map video, following the same single-video pattern.
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {


                Process.Start(stroka, @" http://youtu.be/cinfCmvouik");
            }
            else
            {
                Process.Start(stroka + @"Растр.wmv");
            }

        }



        /// <summary>
        /// A guided sequence. The main base-map video opens without asking, then four questions
        /// follow in a fixed order. Cancel at any question returns and skips every later question;
        /// No skips only that topic.
        /// </summary>
        [CommandMethod("Справка_run_Podgot")]
        // Процедура Раст подосновы
        public void Справка_run_Podgot()
        {
            //Открываем видеоклипы
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }
            // This first video opens before any prompt, so the user always gets it, even if they
            // cancel the first question.
            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {


                Process.Start(stroka, @" http://youtu.be/J1nt8ee64gc");
                // Геоподоснова_черн_земля
            }
            else
            {
                Process.Start(stroka + @"Геоподоснова_черн_земля.wmv");
            }

            // MsgBox blocks until the user answers, and the returned MsgBoxResult drives the
            // branches below.
            var msg1 = Interaction.MsgBox("Вас интересует создание геоподосновы подосновы  из нескольких вложенных чертежей ", MsgBoxStyle.YesNoCancel);
            if (msg1 == MsgBoxResult.Cancel) { return; }
            if (msg1 == MsgBoxResult.Yes)
            {


                // Reuses stroka and PathLength from the start of the command. The mode is
                // therefore fixed for the whole sequence, even if the setting changes while a
                // prompt is open.
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/okEULQ9H_BQ");
                }
                else
                {
                    Process.Start(stroka + "Подоснова из вложенных чертежей.wmv");
                }


            }

            // The second question is reached only if the first was answered Yes or No.
            var msg2 = Interaction.MsgBox("Вас интересует создание подосновы красной земли", MsgBoxStyle.YesNoCancel);
            if (msg2 == MsgBoxResult.Cancel) { return; }
            if (msg2 == MsgBoxResult.Yes) 
            { 

                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/okEULQ9H_BQ");
                }
                else
                {
                    Process.Start(stroka + "Геоподоснова красная.wmv");
                }
                    // Геоподоснова_крас_земля


            }

            // The third question follows the same Cancel/No/Yes handling.
            var msg3 = Interaction.MsgBox("Вас интересует пример работы с большой подосновой", MsgBoxStyle.YesNoCancel);
            if (msg3 == MsgBoxResult.Cancel) { return; }
            if (msg3 == MsgBoxResult.Yes)
            {

                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/XYXlAIioU1Y");
                }
                else
                {
                    Process.Start(stroka + "Геоподоснова 2.wmv");
                }
                // Геоподоснова_2



            }

            // The last question. On Cancel or No the command simply ends.
            var msg4 = Interaction.MsgBox("Вас интересует создание 3D модели на растровой подоснове", MsgBoxStyle.YesNoCancel);
            if (msg4 == MsgBoxResult.Cancel) { return; }
            
            if (msg4 == MsgBoxResult.Yes)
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


        /// <summary>
        /// Single-video command for the base-map topic, with the same empty check and mode rule.
        /// </summary>
        [CommandMethod("Справка_podexel") ]
        // Процедура Созданиен подоснов в spb
        public void Справка_podexel()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }

            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, "https://www.youtube.com/watch?v=JHhULw9dXpU");
            }
            else
            {
                Process.Start(stroka + "Созданиение подоснов в СПб.wmv");
            }


        }


        /// <summary>
        /// Single-video command for restricted zones, with the same pattern.
        /// </summary>
        [CommandMethod("Справка_Zap_zon")]
        // Процедура запретные зоны
        public void Справка_Zap_zon()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }

            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, "http://youtu.be/3F8lx-XliHQ");
            }
            else
            {
                Process.Start(stroka + "Запретные зоны.wmv");
            }


        }


        /// <summary>
        /// Single-video command for marking the design zone, with the same pattern.
        /// </summary>
        [CommandMethod("Справка_Ras_Pro") ]
        // Процедура Разметка зон
        public void Справка_Ras_Pro()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }

            if (Strings.Mid(stroka, PathLength, 1) != @"\")
            {
                Process.Start(stroka, "http://youtu.be/DLvmNS1Kr0c");
            }
            else
            {
                Process.Start(stroka + "Разметка зоны проектирования.wmv");
            }


        }



        // Процедура Существующих сетей
        [CommandMethod("Справка_Cysh")]
        public void Справка_Cysh()
        {

            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }


            // Unlike Справка_run_Podgot, nothing opens before the questions; each of the three
            // topics opens only on Yes. The empty setting is rejected before any prompt, so the
            // user is never asked when there is nothing to open.
            var msg1 = Interaction.MsgBox("Вас интересует общие сведения о задании сущ.сетей", MsgBoxStyle.YesNoCancel);
            if (msg1 == MsgBoxResult.Cancel) { return; }
            
            if (msg1 == MsgBoxResult.Yes)
            {


                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/zQF4pIafpps");
                }
                else
                {
                    Process.Start(stroka + "Задание существующих сетей общий случай.wmv");
                }


            }

            var msg2 = Interaction.MsgBox( "Вас интересует пример работы с большой подосновой", MsgBoxStyle.YesNoCancel);
            if (msg2 == MsgBoxResult.Cancel) { return; }

            if (msg2 == MsgBoxResult.Yes)
            {

                // Uses the same last-character test as the first topic, on values read once at the
                // top of the command.
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtu.be/XYXlAIioU1Y");
                }
                else
                {
                    Process.Start(stroka + "Пример получения подосновы большого объекта.wmv");
                }
                // Пример получения подосновы большого объекта


            }

            // On Cancel here, or on any later branch, the command ends after this question.
            var msg3 = Interaction.MsgBox("Вас интересует 1.3.Задание существующих коммуникацийе", MsgBoxStyle.YesNoCancel);
            if (msg3 == MsgBoxResult.Cancel) { return; }

            if (msg3 == MsgBoxResult.Yes)
            {

                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://www.youtube.com/watch?v=vUqU4Vot-hc");
                }
                else
                {
                    Process.Start(stroka + "1.3.Задание существующих коммуникаций.wmv");
                }
                // 1.3.Задание_существующих_коммуникаций

            }

        }



        /// <summary>
        /// Two-question sequence for route planning. Cancel at the first question skips the second.
        /// </summary>
        [CommandMethod("Справка_Trass")]
        // Процедура Проектирования трассы (начало)
        public void Справка_Trass()
        {
            
            //Открываем каталог с видеороликами. Каталог из настроек ЕРП
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            PathLength = Strings.Len(stroka);
            if (PathLength == 0) { return; }

            var msg1 = Interaction.MsgBox("Вас интересует раздел Проектирование плана (начало)? ", MsgBoxStyle.YesNoCancel);
            if (msg1 == MsgBoxResult.Cancel) { return; }
            if (msg1 == MsgBoxResult.Yes)
            {

                // Folder mode opens the file for this section; link mode passes the link as the
                // program's argument.
                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtube.com/watch?v=B7b574tdnqs");
                }
                else
                {
                    Process.Start(stroka + "Проектирование плана начало.wmv");
                }
                // Проектирование_плана_начало

            }

            var msg2 = Interaction.MsgBox("Вас интересует раздел  Проектирование на плане В1? ", MsgBoxStyle.YesNoCancel);
            if (msg2 == MsgBoxResult.Cancel) { return; }
            if (msg2 == MsgBoxResult.Yes)
            {


                if (Strings.Mid(stroka, PathLength, 1) != @"\")
                {
                    Process.Start(stroka, "http://youtube.com/watch?v=B7b574tdnqs");
                }
                else
                {
                    Process.Start(stroka + "Проектирование на плане В1.wmv");
                }
                // Проектирование_на_плане_В1



            }

        }


        /// <summary>
        /// This command has no folder branch. It tests stroka.Length directly and does not set
        /// PathLength. Every Yes starts stroka as a program with a link, so a setting ending in a
        /// backslash is handed to Process.Start as the file to run.
        /// </summary>
        [CommandMethod("Справка_Korlin")]
        // Процедура Проектирования профиля
        public void Справка_Korlin()
        {

            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            // string.Length works here because GetSetting returns the empty default rather than
            // null when the value is missing.
            if (stroka.Length == 0) { return; }


            // Six questions follow in a fixed order. Cancel at any one returns at once; No moves
            // to the next.
            var msg1 = Interaction.MsgBox("Вас интересует раздел Общие сведения о коррекции? ", MsgBoxStyle.YesNoCancel);
            if (msg1 == MsgBoxResult.Cancel) { return; }
            if (msg1 == MsgBoxResult.Yes)
            {
                Process.Start(stroka, "http://youtu.be/W7I6jY3qemk");
                // Общие_сведения_о_коррекции
            }

            // Reached after Yes or No on the first question.
            var msg2 = Interaction.MsgBox("Вас интересует раздел Создание профиля сети К1? ", MsgBoxStyle.YesNoCancel);
            if (msg2 == MsgBoxResult.Cancel) { return; }
            if(msg2 == MsgBoxResult.Yes)
            {

                Process.Start(stroka, "http://youtube.com/watch?v=dMsqsQxwPR0");
                // Создание профиля сети К1
            }

            var msg3 = Interaction.MsgBox("Вас интересует раздел Создание профиля сети К2? ", MsgBoxStyle.YesNoCancel);
            if (msg3 == MsgBoxResult.Cancel) { return; }

            if (msg3 == MsgBoxResult.Yes)
            {

                Process.Start(stroka, "http://youtu.be/BbUTi9UTIL8");
                // Создание профиля сети К2
            }

            // Same handling: Cancel ends the command and Yes starts the link.
            var msg4 = Interaction.MsgBox("Вас интересует Проектирование профиля В1", MsgBoxStyle.YesNoCancel);
            if (msg4 == MsgBoxResult.Cancel) { return; }

            if (msg4 == MsgBoxResult.Yes)
            {
                Process.Start(stroka, "http://youtu.be/u3XWJMu1pNw");
                // Проектирование профиля В1
            }

            var msg5 = Interaction.MsgBox("Вас интересует Проектирование профиля В2", MsgBoxStyle.YesNoCancel);
            if (msg5 == MsgBoxResult.Cancel) { return; }


            if (msg5 == MsgBoxResult.Yes)
            {

                Process.Start(stroka, "http://youtu.be/M4KQL9cTweY");
                // Проектирование профиля В2
            }

            var msg6 = Interaction.MsgBox("Вас интересуют Действия при комплексном проектировании объекта", MsgBoxStyle.YesNoCancel);
            if (msg6 == MsgBoxResult.Cancel) { return; }
            if (msg6 == MsgBoxResult.Yes)
            {
                Process.Start(stroka, "http://yo!!!.be/-P!!!!!qr3H8");
                // Действия при комплексном проектировании
            }
                

        }


        /// <summary>
        /// Link-only command with no prompt and no folder branch. The setting is always started as
        /// a program with the string below as its argument.
        /// </summary>
        [CommandMethod("Справка_TabText")]
        // Процедура Табличного текста
        public void Справка_TabText()
        {


            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            Process.Start(stroka, "!!!!!!!!!!!!!!!!!!!!!ww.youtube.com/watch?v=vUqU4Vot-hc");

        }
        /// <summary>
        /// Link-only command. This command and the next three pass the same link as the argument.
        /// </summary>
        [CommandMethod("Справка_НарисТрассу") ]
        // Процедура Нарисовать трассу
        public void Справка_НарисТрассу()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            Process.Start(stroka, "http://youtu.be/GpYbi29um68");

        }
        /// <summary>
        /// Same single-link pattern and the same link as Справка_НарисТрассу.
        /// </summary>
        [CommandMethod("Справка_СнятьДанные") ]
        // Процедура Снять горизонтали и отсчеты
        public void Справка_СнятьДанные()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            Process.Start(stroka, "http://youtu.be/GpYbi29um68");

        }
        /// <summary>
        /// Same single-link pattern and the same link as the two commands above.
        /// </summary>
        [CommandMethod("Справка_ОбщийБассейн") ]
        // Процедура Сделать общий бассейн
        public void Справка_ОбщийБассейн()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            Process.Start(stroka, "http://youtu.be/GpYbi29um68");

        }
        /// <summary>
        /// Same single-link pattern and the same link as the three commands above.
        /// </summary>
        [CommandMethod("СправкаРазбитьБассейн") ]
        // Процедура Разбить бассейн
        public void СправкаРазбитьБассейн()
        {
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            Process.Start(stroka, "http://youtu.be/GpYbi29um68");

        }


        /// <summary>
        /// Starts stroka as a program with a fixed link and does not test for a trailing backslash,
        /// so it works the same way in both setting forms.
        /// </summary>
        [CommandMethod("Vid_Папка")]
        // Процедура показать запускаемую видеопапку
        public void Vid_Папка()
        {
            //Открываем каталог с видеороликами. Каталог из настроек ЕРП
            stroka = Interaction.GetSetting("ZaldaTra", "Startup", "Pinternet", "");
            if (stroka.Length == 0) { return; }
            Process.Start(stroka, "http://www.youtube.com/watch?v=vUqU4Vot-hc");

        }




    }
}

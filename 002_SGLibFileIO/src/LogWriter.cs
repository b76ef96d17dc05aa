using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Threading.Tasks;
using System.Threading;

namespace SGLib.FileIO
{
    public class LogWriter
    {
        private static object lockConstruction = new object();
        public readonly int MIN_WRITE_INTERVAL;
        private readonly int DEFAULT_WRITE_INTERVAL;
        private readonly int DEFAULT_AUTO_DELETE_DATE;
        private static int instanceCount = 0;

        private Task writeTask;
        private Queue<string> writeQueue;
        private object lockQueue;
        private string fileDir;
        private string fileName;
        private int instanceNum;
        private int writeInterval;
        private int autoDeleteDate;
        private bool exitFlag;
        private bool addTimeTextFlag;
        private bool autoDeleteLogFileFlag;

        // 프로퍼티
        public string FileName
        {
            set
            {
                fileName = value + ".log";
            }
            get
            {
                return fileName;
            }
        }
        public string FileNameAddDate
        {
            set
            {
                fileName = value + DateTime.Now.ToString("MMdd") + ".log";
            }
        }
        public string FileDir
        {
            get
            {
                return fileDir;
            }

            set
            {
                fileDir = value;
            }
        }
        public int WriteInterval
        {
            get
            {
                return writeInterval;
            }

            set
            {
                writeInterval = value < MIN_WRITE_INTERVAL? MIN_WRITE_INTERVAL: value;
            }
        }
        public int AutoDeleteDate
        {
            get
            {
                return autoDeleteDate;
            }

            set
            {
                autoDeleteDate = value;
            }
        }
        public bool AddTimeText
        {
            get
            {
                return addTimeTextFlag;
            }

            set
            {
                addTimeTextFlag = value;
            }
        }
        public bool AutoDeleteLogFile
        {
            get
            {
                return autoDeleteLogFileFlag;
            }

            set
            {
                autoDeleteLogFileFlag = value;
            }
        }

        public LogWriter()
        {
            lock (lockConstruction)
            {
                instanceCount++;
                instanceNum = instanceCount;

                MIN_WRITE_INTERVAL = 1;
                DEFAULT_WRITE_INTERVAL = 1000;
                DEFAULT_AUTO_DELETE_DATE = 7;

                // The write loop runs for the writer's whole life, so it gets a thread of its own
                // rather than holding one of the thread pool's, which BackgroundWorker also uses.
                writeTask = new Task(WriteProc, TaskCreationOptions.LongRunning);
                writeQueue = new Queue<string>();
                lockQueue = new object();
                fileDir = Application.StartupPath + "\\log";
                fileName = "writer" + instanceNum + "log" + DateTime.Now.ToString("MMdd") + ".log";
                writeInterval = DEFAULT_WRITE_INTERVAL;
                autoDeleteDate = DEFAULT_AUTO_DELETE_DATE;
                exitFlag = false;
                addTimeTextFlag = false;
                autoDeleteLogFileFlag = true;

                writeTask.Start();
            }
        }

        ~LogWriter()
        {
            exitFlag = true;

            if (autoDeleteLogFileFlag)
            {
                lock (lockConstruction)
                {
                    // 로그 폴더가 존재할 경우
                    if (Directory.Exists(fileDir))
                    {
                        // 폴더내에 있는 모든 파일 확인
                        string[] files = Directory.GetFiles(fileDir);

                        foreach (var file in files)
                        {
                            // 파일 정보를 구한다.
                            FileInfo fi = new FileInfo(file);

                            // 수정 시간을 저장
                            DateTime lastEditTime = fi.LastWriteTime;

                            TimeSpan lastTimeFromCurrent = DateTime.Now - lastEditTime;

                            // 수정한지 autoDeleteDate 일이 지난 파일을 지운다.
                            if (lastTimeFromCurrent.Days >= autoDeleteDate)
                            {
                                fi.Delete();
                            }
                        }
                    }
                }
            }

            // At process exit the write task no longer runs, so what is still queued is written
            // here; WriteProc returns once the queue is empty, since exitFlag is set.
            if (Environment.HasShutdownStarted)
                WriteProc();
            else
                writeTask.Wait();
        }

        private void WriteProc()
        {
            string tempString;
            StreamWriter sw;

            while(exitFlag == false || writeQueue.Count > 0)
            {
                // 큐에 데이터가 들어 있는 경우
                if(writeQueue.Count > 0)
                {
                    // 문자열에 큐 데이터를 저장하고 큐를 비운다
                    lock (lockQueue)
                    {
                        tempString = "";

                        foreach (var item in writeQueue)
                        {
                            tempString += item + "\r\n";
                        }
                        writeQueue.Clear();
                    }

                    // 로그 폴더가 존재하지 않을 경우 로그 폴더 생성
                    if (Directory.Exists(fileDir) == false)
                    {
                        Directory.CreateDirectory(fileDir);
                    }

                    try
                    {
                        using (sw = new StreamWriter(fileDir + "\\" + fileName, true, System.Text.Encoding.Default))
                            sw.Write(tempString);
                    }
                    catch (IOException)
                    {
                        // The file could not be opened or written, for example while another
                        // process holds it: while the writer runs, the lines go back to the front
                        // of the queue for the next pass; once it is finalized they are dropped.
                        if (exitFlag)
                            return;
                        lock (lockQueue)
                        {
                            var later = writeQueue.ToArray();
                            writeQueue.Clear();
                            writeQueue.Enqueue(tempString.Substring(0, tempString.Length - 2));
                            foreach (var item in later)
                                writeQueue.Enqueue(item);
                        }
                    }
                }

                Thread.Sleep(writeInterval);
            }
        }

        public void EnqueueString(string writeString)
        {
            string str;

            lock (lockQueue)
            {
                if (addTimeTextFlag == true)
                    str = DateTime.Now.ToString("[yyyy/MM/dd HH:mm:ss]") + writeString;
                else
                    str = writeString;

                writeQueue.Enqueue(str);
            }
        }
    }
}

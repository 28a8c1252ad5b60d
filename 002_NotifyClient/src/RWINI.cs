/*
 * Reads and writes key=value pairs in INI-style text files. GetINI and PutINI both call
 * GetValueForKeyInSection, which loads the whole file, splits it into lines on "\r\n", finds the
 * section header and scans its keys up to the next line starting with '['. A read that finds no
 * value, key or section also writes the default into the file, so reading can change it. Changes
 * inside an existing section rewrite the whole file through the array WriteLine, while a missing
 * section is appended through the string WriteLine.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Text.RegularExpressions;
namespace NotifyClient
{
    /// <summary>
    /// INI文件读写类。
    /// </summary>
    public class RWINI
    {
        /// <summary>
        /// 根据INI文件的键获取对应的值
        /// </summary>
        public static string GetINI(string strSection, string strKey, string strDefault, string strFilePath)
        {

            // Returns the trimmed stored value, or strDefault after saving it when the section,
            // the key or its value is missing.
            return GetValueForKeyInSection(true, strSection, strKey, strDefault, strFilePath);
        }

        //写INI文件
        /// <summary>
        /// 根据INI文件的键设置对应的值
        /// </summary>
        public static void PutINI(string strSection, string strKey, string strValue, string strFilePath)
        {

            GetValueForKeyInSection(false, strSection, strKey, strValue, strFilePath);
        }

        private static String[] Split(string s, string regexp)
        {
            return Regex.Split(s, regexp);
        }

        private static void WriteLine(String path, String value)
        {
            // Append mode puts the text after the existing content, so a new section lands at the
            // end of the file.
            FileStream fs=new FileStream(path,FileMode.Append);
            StreamWriter writer=new StreamWriter(fs,System.Text.Encoding.Default);
            // Lines end in "\r\n" on every platform, as GetValueForKeyInSection splits them.
            writer.NewLine = "\r\n";
            writer.BaseStream.Seek(0, SeekOrigin.End);
            writer.WriteLine(value);
            writer.Flush();
            writer.Close();
            fs.Close();
        }

        private static void WriteLine(String path, String[] value)
        {
            // Truncate empties the file before every line is written again, trimmed. Blank lines
            // and indentation anywhere in the file are dropped on each rewrite.
            FileStream fs=new FileStream(path,FileMode.Truncate);
             StreamWriter writer = new StreamWriter(fs, System.Text.Encoding.Default);
            writer.NewLine = "\r\n";
            writer.BaseStream.Seek(0, SeekOrigin.Begin);
            for (int i = 0; i < value.Length;i++ )
            if(value[i].Trim()!="")
            writer.WriteLine(value[i].Trim());
            writer.Flush();
            writer.Close();
            fs.Close();
        }

        private static String GetValueForKeyInSection(bool IsRead, string inSection, string inKey, string destvalue, string inPath)
        {
            String sectionHeader = "[" + inSection + "]";
            // Read text from file
            String iniStr;
            try
            {
                // A missing file is created empty, so the search below finds no section and the
                // section is appended.
                if (!File.Exists(inPath))
                {
                    FileStream fs = File.Create(inPath);
                    fs.Close();  
                }
                StreamReader sr = new StreamReader(inPath, System.Text.Encoding.Default);
                iniStr = sr.ReadToEnd();
                sr.Close();
            }
            catch(Exception ex)
            {
                // On a read failure the caller gets destvalue back after a message box, and
                // nothing is written.
                MessageBox.Show(ex.ToString(), "错误");
                return (destvalue);
            }

            String[] lines = Split(iniStr, "\r\n");
            String line;

            int i = 0;
            for (; i < lines.Length; i++)
            {
                line = lines[i].Trim();
                // Section names match exactly after trimming, case included, and lines starting
                // with ';' are skipped.
                if (line.Length > 0 && ';' != line[0] && sectionHeader == line)
                {
                    break;
                }
            }

            if (i >= lines.Length)
            {
                // When the section is absent, the header and the key line are appended together.
                WriteLine(inPath, "[" + inSection + "]\r\n" + inKey + "=" + destvalue);
                return destvalue;
            }

            i++;
            // afterHeader is the first line after the header. A new key goes after that line, not
            // at the end of the section.
            int afterHeader=i;
            for (; i < lines.Length; i++)
            {
                line = lines[i].Trim();
                if (line.Length > 0 && ';' != line[0])
                {
                    if ('[' == line[0])
                        break;

                    // The key ends at the first '=', so a value may hold '=' too. A line with no
                    // '=' is skipped.
                    String[] strs = line.Split(new char[] { '=' }, 2);
                    if (null == strs || strs.Length != 2)
                        continue;
                    if (strs[0].Trim() == inKey)
                    {
                        if (IsRead)
                        {
                            // A key present with an empty value counts as missing: the default is
                            // saved into it and returned.
                            if (strs[1].Trim().Length == 0)
                            {
                               
                                 lines[i] = strs[0].Trim() + "=" + destvalue;
                                 WriteLine(inPath, lines);
                                return destvalue;
                            }
                            return strs[1].Trim();
                        }
                        else
                        {
                            lines[i] = strs[0].Trim() + "=" + destvalue;
                            WriteLine(inPath, lines);
                            return destvalue;
                        }
                    }
                }
            }

            // If the header is the last line, the new key goes straight after it. For example,
            // "[A]\r\nx=1\r\n" splits into "[A]", "x=1" and "". Asking for key y with default 0
            // finds no match, so "x=1" becomes "x=1\r\ny=0" and the file is rewritten as
            // "[A]\r\nx=1\r\ny=0\r\n".
            if (afterHeader >= lines.Length)
                afterHeader = lines.Length - 1;
            lines[afterHeader] = lines[afterHeader]+"\r\n"+inKey + "=" + destvalue;
            WriteLine(inPath,lines);
           
            return destvalue;
        }
    }
}

/*
 * Reads and writes named keys inside named sections of a single profile file whose location is
 * held in path. On Windows the calls go to the kernel32 profile functions; otherwise they go to
 * the ProfileWrite and ProfileRead pair with the same arguments.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace RecalculoSalarioDiario
{
    public partial class IniFile
    {
        /// <summary>
        /// Every read and write uses whatever path holds at the moment of the call, so reassigning
        /// it sends later calls to a different file.
        /// </summary>
        public string path;

        [DllImport("kernel32")]
        static extern long WritePrivateProfileString(String section, string key, string val, string filePath);


        [DllImport("kernel32")]
        static extern int GetPrivateProfileString(String section, string key, string def, System.Text.StringBuilder retVal, int size, string filePath);

        public IniFile(string INIPath)
        {
            path = INIPath;
        }

        public void IniWriteValue(string Section, string Key, string Value)
        {
            if (OnWindows) WritePrivateProfileString(Section, Key, Value, this.path); else ProfileWrite(Section, Key, Value, this.path);
        }

        public string IniReadValue(string Section, string Key)
        {
            // The buffer size of 255 counts the terminating character, so longer values come back
            // cut short. A missing key yields the empty string passed as the default.
            System.Text.StringBuilder temp = new System.Text.StringBuilder(255);
            int i = OnWindows ? GetPrivateProfileString(Section, Key, "", temp, 255, this.path) : ProfileRead(Section, Key, "", temp, 255, this.path);
            return temp.ToString();
        }
    }
}

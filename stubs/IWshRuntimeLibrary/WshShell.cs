// Stands in for IWshRuntimeLibrary (Windows Script Host, COM): reads a shortcut's target from the .lnk file itself.
using System;
using System.IO;
using System.Text;

namespace IWshRuntimeLibrary
{
    public interface IWshShortcut
    {
        string FullName { get; }
        string TargetPath { get; }
    }

    public class WshShellClass
    {
        public object CreateShortcut(string pathLink)
        {
            return new WshShortcut(pathLink);
        }
    }

    internal sealed class WshShortcut : IWshShortcut
    {
        public WshShortcut(string pathLink)
        {
            FullName = pathLink;
            TargetPath = File.Exists(pathLink) ? ReadTarget(File.ReadAllBytes(pathLink)) : string.Empty;
        }

        public string FullName { get; }
        public string TargetPath { get; }

        // Shell Link binary format: a 76-byte header, an optional item ID list, then the LinkInfo
        // structure that holds the local base path (or the network share name) and a common suffix.
        private static string ReadTarget(byte[] data)
        {
            if (data.Length < 76 || BitConverter.ToInt32(data, 0) != 0x4C)
                throw new InvalidDataException("Not a shell link file.");
            int flags = BitConverter.ToInt32(data, 20);
            int offset = 76;
            if ((flags & 0x1) != 0)
                offset += 2 + BitConverter.ToUInt16(data, offset);
            if ((flags & 0x2) == 0)
                return string.Empty;
            int infoFlags = BitConverter.ToInt32(data, offset + 8);
            string suffix = ReadAnsi(data, offset + BitConverter.ToInt32(data, offset + 24));
            if ((infoFlags & 0x1) != 0)
                return ReadAnsi(data, offset + BitConverter.ToInt32(data, offset + 16)) + suffix;
            if ((infoFlags & 0x2) != 0)
            {
                int network = offset + BitConverter.ToInt32(data, offset + 20);
                string share = ReadAnsi(data, network + BitConverter.ToInt32(data, network + 8));
                return suffix.Length == 0 ? share : share + "\\" + suffix;
            }
            return string.Empty;
        }

        private static string ReadAnsi(byte[] data, int start)
        {
            int end = Array.IndexOf(data, (byte)0, start);
            return Encoding.Default.GetString(data, start, (end < 0 ? data.Length : end) - start);
        }
    }
}

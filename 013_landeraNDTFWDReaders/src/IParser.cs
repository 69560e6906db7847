/*
 * Contract for a format reader: CanParse tests a first line, Priority ranks candidates, and
 * ParseFile reads the stream into the file.
 */
namespace pc07.NDT_FWD_Readers
{
    public interface IParser
    {
        IParser clone();
        string FormatKey();
        parserPriority Priority { get; }
        bool CanParse(string UCaseFirstLine);
        void ParseFile(System.IO.StreamReader sr, IAmAnNDTFWDFileRaw ndtFile);
    }
}

// Stand-in for System.Management's WMI query of Win32_DiskDrive (Mono's System.Management throws
// NotImplementedException). It holds only what FormSelezioneDisco uses: the searcher, Get(), and
// the properties Caption, Model, DeviceID and Size of each disk, and Dispose (nothing to release).
// It answers from this machine's block devices (/sys/block, loop/ram/zram left out) and from SD
// card image files named by the environment variable SD_CARD_IMAGES: image files or folders of
// *.img, separated by ':'.
// DeviceID is the path that the kernel32 stand-in (stubs/Kernel32) opens: /dev/<name> or the image.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace System.Management
{
    public class ManagementObject : IDisposable
    {
        private readonly Dictionary<string, object> properties;

        internal ManagementObject(Dictionary<string, object> properties) => this.properties = properties;

        public object this[string propertyName] =>
            properties.TryGetValue(propertyName, out var value) ? value : null;

        public void Dispose() { }
    }

    public class ManagementObjectCollection : IEnumerable, IDisposable
    {
        private readonly List<ManagementObject> items;

        internal ManagementObjectCollection(List<ManagementObject> items) => this.items = items;

        public IEnumerator GetEnumerator() => items.GetEnumerator();

        public void Dispose() { }
    }

    public class ManagementObjectSearcher : IDisposable
    {
        private readonly string queryString;

        public ManagementObjectSearcher(string queryString) => this.queryString = queryString;

        public ManagementObjectCollection Get()
        {
            if (queryString.IndexOf("Win32_DiskDrive", StringComparison.OrdinalIgnoreCase) < 0)
                throw new NotSupportedException("Only Win32_DiskDrive is answered: " + queryString);
            var disks = new List<ManagementObject>();
            foreach (var dir in Directory.Exists("/sys/block") ? Directory.GetDirectories("/sys/block") : new string[0])
            {
                var name = Path.GetFileName(dir);
                if (name.StartsWith("loop") || name.StartsWith("ram") || name.StartsWith("zram")) continue;
                var model = ReadLine(Path.Combine(dir, "device", "model")) ?? name;
                long.TryParse(ReadLine(Path.Combine(dir, "size")), out var sectors);
                disks.Add(Disk(model, model, "/dev/" + name, sectors * 512));
            }
            foreach (var image in Images())
                disks.Add(Disk(Path.GetFileName(image), "SD card image", image, new FileInfo(image).Length));
            return new ManagementObjectCollection(disks);
        }

        private static IEnumerable<string> Images()
        {
            var setting = Environment.GetEnvironmentVariable("SD_CARD_IMAGES") ?? "";
            foreach (var entry in setting.Split(new[] { ':' }, StringSplitOptions.RemoveEmptyEntries))
            {
                if (Directory.Exists(entry))
                    foreach (var file in Directory.GetFiles(entry, "*.img").OrderBy(f => f)) yield return Path.GetFullPath(file);
                else if (File.Exists(entry))
                    yield return Path.GetFullPath(entry);
            }
        }

        private static ManagementObject Disk(string caption, string model, string deviceId, long size) =>
            new ManagementObject(new Dictionary<string, object>
            {
                ["Caption"] = caption, ["Model"] = model, ["DeviceID"] = deviceId, ["Size"] = (ulong)size,
            });

        private static string ReadLine(string path) => File.Exists(path) ? File.ReadAllText(path).Trim() : null;

        public void Dispose() { }
    }
}

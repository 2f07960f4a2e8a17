using System;
using System.IO;
using System.Net;

/// <summary>
/// The scale stand-ins of stubs/ for this test process: stubs/ on PATH, one temporary scale memory
/// (SCALES_DIR, reused when already set) and a fresh memory folder per scale.
/// </summary>
public static class ScaleEnv
{
    public static readonly string Dir = Init();

    static string Init()
    {
        var root = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
        while (!Directory.Exists(Path.Combine(root.FullName, "stubs"))) root = root.Parent;
        Environment.SetEnvironmentVariable("PATH", Path.Combine(root.FullName, "stubs") + Path.PathSeparator + Environment.GetEnvironmentVariable("PATH"));
        var dir = Environment.GetEnvironmentVariable("SCALES_DIR");
        if (string.IsNullOrEmpty(dir))
        {
            dir = Path.Combine(Path.GetTempPath(), "scales-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("SCALES_DIR", dir);
        }
        return dir;
    }

    /// <summary>A scale at ip with the given memory files (name, content); its old working folders are dropped.</summary>
    public static IPAddress Scale(string ip, params (string file, string data)[] files)
    {
        foreach (var job in Directory.GetDirectories(AppDomain.CurrentDomain.BaseDirectory))
            if (Directory.Exists(Path.Combine(job, ip))) Directory.Delete(Path.Combine(job, ip), true);
        var memory = Path.Combine(Dir, ip);
        if (Directory.Exists(memory)) Directory.Delete(memory, true);
        Directory.CreateDirectory(memory);
        foreach (var (file, data) in files) File.WriteAllText(Path.Combine(memory, file), data);
        return IPAddress.Parse(ip);
    }

    public static string Memory(string ip, string file) => File.ReadAllText(Path.Combine(Dir, ip, file));
}

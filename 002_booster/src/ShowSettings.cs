/*
 * Saved notice state: ShowType 1 skips a remote version, and 2 suppresses the notice for a day.
 */
using System;

namespace booster
{
    // マシンへの保存型
    // 機械的なシリアライズ/デシリアライズのため、内部で使用
    public class ShowSettings
    {
        public int ShowType { get; set; } = 0;
        public string RemoteVer { get; set; }
        public DateTime LastCheckDateTime { get; set; }
    }
}

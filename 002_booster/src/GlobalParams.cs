/*
 * Holds the server base address that the splash and update-notice requests are built from.
 */
namespace booster {
    // グローバルにプログラム全体で使用するパラメータ定義
    public static class GlobalParams {
        public static readonly string ROOT_URL = "https://www.tools.example/mt4_tools/";
    }
}

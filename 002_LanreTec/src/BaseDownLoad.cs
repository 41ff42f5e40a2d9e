using VBReference = Microsoft.VisualBasic.CompilerServices; // 命名空间别名

namespace LanreTec // 命名空间块
{
    /// <summary>
    /// Holds no state or behavior; new instances are empty shells.
    /// </summary>
    public class BaseDownLoad // 类定义
    {
        public BaseDownLoad() // 构造函数
        {
        }
    }
}

// Namespaces the add-in's files import and use none of their types.
namespace ChartCustom
{
}

namespace Utils
{
}

namespace DataObject
{
}

namespace WPFMessageBoxTestApp
{
}

namespace ExcelAddIn1.控件类
{
}

namespace ExcelAddIn1.显示区域数据许可管理
{
}

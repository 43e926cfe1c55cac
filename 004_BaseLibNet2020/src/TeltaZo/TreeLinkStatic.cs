using System;
using System.Collections.Generic;
using System.Reflection.Emit;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;
using DevExpress.XtraEditors;

namespace TeltaZo
{
  /// <summary>
  /// Подключение системы дерева
  /// </summary>
  public static class TreeLinkStatic
  {
    /// <summary>
    /// Создание нового узла
    /// </summary>
    /// <param name="parent">Род</param>
    /// <param name="title">Название</param>
    /// <param name="userData">Личная информация</param>
    /// <returns>Новый узел</returns>
    public static TreeListNode AddNode(this TreeListNode parent, string title, Object userData)
    {
      // Корень дерева
      TreeList root = parent.TreeList;
      // Создание новго узла
      TreeListNode newNode = root.AppendNode(new object[] { title }, parent);
      // The caller's object travels in Tag, so it can be read back later from the node without
      // touching column values.
      newNode.Tag = userData;
      return newNode;
    }

    /// <summary>
    /// Делает текущий узел
    /// Добавление заголовков
    /// </summary>
    public static void Push(this TreeListNode node)
    {
      // Throws NullReferenceException when the tree's Tag holds no TreeLink, because the cast
      // yields null.
      TreeLink link = node.TreeList.Tag as TreeLink;
      // The header list is created lazily on first push; a node pushed twice is added twice.
      if (link.optionsHeader == null)
        link.optionsHeader = new List<TreeListNode>();
      link.optionsHeader.Add(node);
    }

    /// <summary>
    /// Определения заголовка
    /// </summary>
    public static void Caption(this TreeListNode node, string caption)
    {
      // Writes to the column named "Caption", so the tree must define a column with that field
      // name.
      node.SetValue("Caption", caption);
    }
  }
}

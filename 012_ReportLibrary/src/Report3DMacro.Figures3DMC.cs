/*
 * Builds lazy sequences of report images, plus an empty table sequence, for a 3D model. Each
 * iterator walks a model collection (levels, walls, saved views or push sets) and yields what
 * AddImageAndCaption returns for a bitmap file name and a caption. The caption is joined from
 * localized dictionary strings and values taken from the model. Because these are iterators,
 * nothing runs until a caller enumerates them, and each enumeration reads _model, mp and reg as
 * they are at that moment. Some methods skip empty file names or check that a file exists first,
 * while others yield fixed file names without any check.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using _3DMCore;
using BaseLyr;
using lang3dm;
using ReportBase;
using BelleLio;

namespace ReportLibrary
{
    partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Produces no tables: enumeration ends at once with zero items.
        /// </summary>
        private IEnumerable<Table> Tables3DMC()
        {
            yield break;
        }




        /// <summary>
        /// Yields images in a fixed order: the main view, two views, one image per saved view, then
        /// two more. The count is 5 + SavedViews.Count, so two saved views give 7 images.
        /// </summary>
        private IEnumerable<Image> ImagesPlanGeometry3DMC()
        {
            yield return AddImageAndCaption("mvp.bmp", lang3dm.Language.GetFromDictionary("frmTab", "ReportImg07"));

            yield return AddImageAndCaption("mv1.bmp", lang3dm.Language.GetFromDictionary("frmTab", "ReportImg09"));
            yield return AddImageAndCaption("mv2.bmp", lang3dm.Language.GetFromDictionary("frmTab", "ReportImg11"));

            for (int ii = 0; ii < _model.SavedViews.Count; ii++)
            {
                // The file name comes from the loop index, so saved view 0 maps to mvs0.bmp and
                // view 1 to mvs1.bmp, and the caption appends that view's Description.
                yield return AddImageAndCaption("mvs" + ii + ".bmp", lang3dm.Language.GetFromDictionary("frmTab", "ReportImg14") + _model.SavedViews[ii].Description);
            }

            yield return AddImageAndCaption("mvc1.bmp", lang3dm.Language.GetFromDictionary("frmTab", "ReportImg16"));
            yield return AddImageAndCaption("mvc2.bmp", lang3dm.Language.GetFromDictionary("frmTab", "ReportImg18"));

        }





        /// <summary>
        /// Yields one image per level, using that level's BitmapFile. The caption puts the level
        /// elevation, formatted by FormatStd with arguments 5, false, false, between two dictionary
        /// strings.
        /// </summary>
        public IEnumerable<Image> ImagesLoadsPlans3DMC()
        {
            for (int ii = 0; ii < _model.Levels.Count; ii++)
            {
                yield return AddImageAndCaption(_model.Levels.get_TDBFloorLevelCollection(ii).BitmapFile, 
                    lang3dm.Language.GetFromDictionary("frmTab", "ReportImg19") + 
                    UtilBase.FormatStd(_model.Levels.get_TDBFloorLevelCollection(ii).Level, 5, false, false) + 
                    lang3dm.Language.GetFromDictionary("frmTab", "ReportImg20"));
            }

        }





        /// <summary>
        /// Yields two images per level: the level's load bitmap with an empty caption, then the
        /// shared planloadlegend.bmp captioned with the level elevation. N levels therefore give 2N
        /// images, and the same legend file repeats after each plan.
        /// </summary>
        public IEnumerable<Image> ImageLoadLegendPlan3DMC()
        {
            string type = null;
            for (int ii = 0; ii < _model.Levels.Count; ii++)
            {
                type = "planloadlegend.bmp";

                string ff = _model.Levels.get_TDBFloorLevelCollection(ii).BitmapLoadFile;

                yield return AddImageAndCaption(ff, "");

                yield return AddImageAndCaption(type,
                    lang3dm.Language.GetFromDictionary("frmTab", "ReportImg22") +
                    UtilBase.FormatStd(_model.Levels.get_TDBFloorLevelCollection(ii).Level, 5, false, false) +
                    lang3dm.Language.GetFromDictionary("frmTab", "ReportImg23"));
            }

        }






        /// <summary>
        /// Yields one image per wall bitmap of the given type, then legend images that depend on
        /// the type: four for Formats, one for CAM, and none for any other value.
        /// </summary>
        private IEnumerable<Image> ImagesStrain3DMC(Surface.WallBitmapTypeEnum type)
        {

            // The loop starts at index 1, so Walls[0] is never visited.
            for (int ii = 1; ii < _model.Elements.Walls.Count; ii++)
            {
                string ff = _model.Elements.Walls[ii].GetBitmapFile(type);

                float width = -1, height = -1;
                // Width and height are computed from the wall's BitmapSize with bounds 10 and 20
                // before the file name is checked, and they are only used when the name is
                // non-empty.
                ResizeImage(_model.Elements.Walls[ii].BitmapSize, 10, 20, ref width, ref height);
                if (!string.IsNullOrEmpty(ff))
                {
                    yield return AddImageAndCaption(ff, lang3dm.Language.GetFromDictionary("frmTab", "ReportImg24") + _model.Elements.Walls[ii].Id, width, height);
                }
            }

            switch (type)
            {
                case Surface.WallBitmapTypeEnum.Formats:
                    // stress range 
                    string fle = "";
                    // Each pass picks the caption label for ii, mapping 0..3 to
                    // ReportImg25..ReportImg28, and pairs it with BitmatWallFormatLegend[ii].
                    for (int ii = 0; ii < 4; ii++)
                    {
                        if (ii == 0)
                            fle = lang3dm.Language.GetFromDictionary("frmTab", "ReportImg25");
                        if (ii == 1)
                            fle = lang3dm.Language.GetFromDictionary("frmTab", "ReportImg26");
                        if (ii == 2)
                            fle = lang3dm.Language.GetFromDictionary("frmTab", "ReportImg27");
                        if (ii == 3)
                            fle = lang3dm.Language.GetFromDictionary("frmTab", "ReportImg28");


                        string ff = _model.BitmatWallFormatLegend[ii];

                        yield return AddImageAndCaption(ff, lang3dm.Language.GetFromDictionary("frmTab", "ReportImg29") + fle);

                    }
                    break;
                case Surface.WallBitmapTypeEnum.CAM:
                    string ffa = _model.BitmatWallCAMLegend;
                    yield return AddImageAndCaption(ffa, lang3dm.Language.GetFromDictionary("frmTab", "ReportImg30"));

                    break;
            }
        }





        /// <summary>
        /// When Elements is null, the single yield of null is the only item, because the second
        /// check then fails; callers must tolerate a null entry.
        /// </summary>
        public IEnumerable<Image> ImagesDeformed3DMC()
        {
            if (TeltaZo.ReflectUti.IsNull(_model.Elements))
            {
                yield return null;
            }

            if (!TeltaZo.ReflectUti.IsNull(_model.Elements))
            {
                //collect all the enumations of image paths

                for (int ii = 1; ii < _model.Elements.Walls.Count; ii++)
                {

                    // A wall without DeformedWallImageInfo contributes nothing. Otherwise every
                    // entry with a non-empty FileName becomes one image.
                    if (_model.Elements.Walls[ii].DeformedWallImageInfo != null)
                    {
                        for (int jj = 0; jj < _model.Elements.Walls[ii].DeformedWallImageInfo.Count(); jj++)
                        {
                            string ff = _model.Elements.Walls[ii].DeformedWallImageInfo[jj].FileName;

                            float width = -1, height = -1;
                            // Deformed images are sized within 10 by 10, while strain images use
                            // 10 by 20.
                            ResizeImage(_model.Elements.Walls[ii].DeformedWallImageInfo[jj].BitmapSize, 10, 10, ref width, ref height);
                            if (!string.IsNullOrEmpty(ff))
                            {
                                // The caption reads: analysis name, ". ", a label, the wall Id, a
                                // label, the limit state name, a label, the step name, and a
                                // closing ")".
                                string description = 
                                    _model.Elements.Walls[ii].DeformedWallImageInfo[jj].AnName + ". " + 
                                    lang3dm.Language.GetFromDictionary("frmTab", "ReportImg31") + _model.Elements.Walls[ii].Id + 
                                    lang3dm.Language.GetFromDictionary("frmTab", "ReportImg32") + _model.Elements.Walls[ii].DeformedWallImageInfo[jj].LSName + 
                                    lang3dm.Language.GetFromDictionary("frmTab", "ReportImg33") + _model.Elements.Walls[ii].DeformedWallImageInfo[jj].StepName + ")";                                
                                yield return AddImageAndCaption(ff, description, width, height);
                            }
                        }
                    }


                }
            }
        }





        /// <summary>
        /// Yields one image per push set in mp.UserPushSets, named "p_" + Name + ".bmp", but only
        /// when SomeLimiteStateIncludeInReport returns true for that set.
        /// </summary>
        public IEnumerable<Image> ImagesPushover3DMC()
        {

            //collect all the enumations of image paths

            
                for (int ii = 0; ii < mp.UserPushSets.Count; ii++)
                {
                    string name = mp.UserPushSets[ii].Name;

                    string ff = "p_" + name + ".bmp";

                    if (mp.UserPushSets[ii].SomeLimiteStateIncludeInReport())
                    {
                        // The set name is wrapped in double quotes between the two dictionary
                        // strings.
                        yield return AddImageAndCaption(ff, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg050") + "\"" + name + "\"" + lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg051"));
                    };
                }
            
        }






        /// <summary>
        /// Mirrors the pushover image iterator, with the "v_" prefix and the Msg057 caption suffix.
        /// </summary>
        public IEnumerable<Image> ImagesPushoverCurves3DMC()
        {

            //collect all the enumations of image paths

            
                for (int ii = 0; ii < mp.UserPushSets.Count; ii++)
                {
                    string name = mp.UserPushSets[ii].Name;

                    string ff = "v_" + name + ".bmp";

                    if (mp.UserPushSets[ii].SomeLimiteStateIncludeInReport())
                    {
                        yield return AddImageAndCaption(ff, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg050") + "\"" + name + "\"" + lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg057"));
                    };
                }
            
        }




        public IEnumerable<Image> ImagesPlanElementsViewsMax3DMC()
        {
            for (int ii = 0; ii < _model.Levels.Count; ii++)
            {
                // Only levels whose kin_plan_SLU_{index}.bmp exists in ReportTempFolder are
                // yielded, and the bare file name without the folder is passed on.
                if (File.Exists(BaseMain.ReportTempFolder + "kin_plan_SLU_" + ii + ".bmp"))
                {
                    string limitState = "";
                    string levelName;
                    // The label comes from the first definition whose OutOfPlaneRole is SLV or
                    // SLC, and stays empty if none matches. It is recomputed for each level even
                    // though the result is the same each time.
                    foreach (LimitStateDefinition definition in reg.LimitStateDefinitions)
                    {
                        limitState = definition.OutOfPlaneRole == LimitStateDefinition.OutOfPlaneRoleEnum.SLV ? "SLV" :
                            definition.OutOfPlaneRole == LimitStateDefinition.OutOfPlaneRoleEnum.SLC ? "SLC" : "";
                        if (limitState != "")
                            break;
                    }

                    // Level 0 is captioned from a dictionary string, _model.BaseLevel and " cm".
                    // Other levels use the level object's ToString().
                    levelName = ii == 0
                        ? lang3dm.Language.GetFromDictionary("TDBFloorLevel", "TDBFloorLevel_Msg001") + " " + _model.BaseLevel + " cm"
                        : _model.Levels.get_TDBFloorLevelCollection(ii).ToString();

                    yield return AddImageAndCaption("kin_plan_SLU_" + ii + ".bmp", lang3dm.Language.GetFromDictionary("frmTab", "ReportImg51") + limitState + " - " + levelName);
                }
            }
        }

    }
}

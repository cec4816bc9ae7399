namespace AxImagesLib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    /// <summary>
    /// Провайдер иксисного активикса (Русский).Ах page. Поддерживаемая платформа activeX объекта: Win32.Описание объекта: Модуль для работы со страницами.
    /// </summary>
    [Guid("9374C614-AD58-4726-905F-430D638FC7BD")]
    [System.Runtime.InteropServices.ComImport()]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    public interface IAxPage
    {
        #region Methods

        /// <summary>
        /// Метод инициализации существующей активной страницы.
        ///           Метод используется при первой инициализации страницы, или при смене активной страницы.
        /// </summary>
        /// <param name="pAxImage">Активный объект rdImage.</param>
        /// <param name="PageIndex">Индекс страницы в активном документе.</param>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void Internal_Init([In][MarshalAs(UnmanagedType.Interface)] AxImage pAxImage, [In] int PageIndex);
        /// <summary>
        /// Метод отображение страницы на графическом носителе переданном в функцию.
        /// </summary>
        /// <param name="hDC">Дескриптор устройства на котором необходимо рисовать. (Графический носитель получаемый из графического компонента).</param>
        /// <param name="XDest">Абсцисса левого верхнего угла изображения, определяющая будущее положение страницы.</param>
        /// <param name="Width">Ширина видимой области отображаемого изображения.</param>
        /// <param name="Height">Высота видимой области отображаемого изображения.</param>
        /// <param name="XSrc">Положение отображающей страницы на графическом носителе.</param>
        /// <param name="YSrc">Положение отображающей страницы на графическом носителе.</param>
        /// <param name="Flags">Флаги отображения страницы.</param>
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
        void Draw([In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int XDest, [In] int YDest, [In] int Width, [In] int Height, [In] int XSrc, [In] int YSrc, [In] int Flags);
        /// <summary>
        /// Метод изменяет размер и скопирует изображение страницы в указанный контекст устройства (контекст устройства может быть как визуальным носителем так и видеопамятью например контекст временной памяти). Методу необходимо указать возможность скалирования страницы.
        /// </summary>
        /// <param name="hDC">Дескриптор устройства.</param>
        /// <param name="XDest">Горизонтальная координата левой верхней границы изображения в пикселах.</param>
        /// <param name="YDest">Вертикальная координата левой верхней границы изображения в пикселах.</param>
        /// <param name="DestWidth">Ширина изображения;.</param>
        /// <param name="DestHeight">Высота изображения;.</param>
        /// <param name="XSrc">Горизонтальная координата левой верхней границы страницы в пикселах.</param>
        /// <param name="YSrc">Вертикальная координата левой верхней границы страницы в пикселах.</param>
        /// <param name="SrcWidth">Ширина страницы.</param>
        /// <param name="SrcHeight">Высота страницы.</param>
        /// <param name="Flags">Флаг прорисовки.</param>
        /// <param name="ScaleMethod">Метод скалирования.</param>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
        void StretchDraw([In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int XDest, [In] int YDest, [In] int DestWidth, [In] int DestHeight, [In] int XSrc, [In] int YSrc, [In] int SrcWidth, [In] int SrcHeight, [In] int Flags, [In] en_AXC_ScaleMethod ScaleMethod);
        /// <summary>
        /// Метод кадрирует страницу (отсекает часть страницы не попадающую в определённый координатами прямоугольник).
        /// </summary>
        /// <param name="Left">Координаты контура обрезки страницы (в пикселах).</param>
        /// <param name="Top">Координаты контура обрезки страницы (в пикселах).</param>
        /// <param name="Right">Координаты контура обрезки страницы (в пикселах).</param>
        /// <param name="Bottom">Координаты контура обрезки страницы (в пикселах).</param>
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall)]
        void Crop([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Методу передаётся контекст отображения (AxView объект).
        /// </summary>
        /// <param name="pView">Контекст отображения.</param>
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void SetView([In][MarshalAs(UnmanagedType.Interface)] AxView pView);
        /// <summary>
        /// Метод изменяет размер страницы, путём его скалирования или увеличения.
        /// </summary>
        /// <param name="Width">Новая ширина страницы.</param>
        /// <param name="Height">Новая высота страницы.</param>
        /// <param name="ScaleMethod">Метод скалирования.</param>
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall)]
        void Scale([In] int Width, [In] int Height, [In] en_AXC_ScaleMethod ScaleMethod);
        /// <summary>
        /// Метод инвертирует заданный прямоугольник.
        /// </summary>
        /// <param name="Left">Координаты прямоугольника.</param>
        /// <param name="Top">Координаты прямоугольника.</param>
        /// <param name="Right">Координаты прямоугольника.</param>
        /// <param name="Bottom">Координаты прямоугольника.</param>
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall)]
        void Invert([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод переворачивает страницу по вертикали или по горизонтали.
        /// </summary>
        /// <param name="bVertical">Направление переворота.</param>
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall)]
        void Flip([In] bool bVertical);
        /// <summary>
        /// Этот метод превращает заданный прямоугольник в оттенки серого.
        /// </summary>
        /// <param name="Left">Координаты прямоугольника.</param>
        /// <param name="Top">Координаты прямоугольника.</param>
        /// <param name="Right">Координаты прямоугольника.</param>
        /// <param name="Bottom">Координаты прямоугольника.</param>
        [DispId(11), MethodImpl(MethodImplOptions.InternalCall)]
        void ToGrayscale([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод поворачивает страницу.
        /// </summary>
        /// <param name="angle">Направление поворота.</param>
        [DispId(12), MethodImpl(MethodImplOptions.InternalCall)]
        void Rotate([In] AXC_FastRotate angle);
        /// <summary>
        /// Попиксельный поворот страницы на заданный угол angle.
        /// </summary>
        /// <param name="angle">Угол поворота в градусах.</param>
        /// <param name="bkColor">Цвет фона.</param>
        /// <param name="RotateType">Метод поворота.</param>
        /// <param name="Flags">Флаги.</param>
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall)]
        void FreeRotate([In] double angle, [In, ComAliasName("stdole.OLE_COLOR")] uint bkColor, [In] AXC_FreeRotate RotateType, [In] int Flags);
        /// <summary>
        /// Метод декодирует (декомпрессирует) страницу.
        /// </summary>
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall)]
        void DecodePage();
        /// <summary>
        /// Метод возвращает разрешение страницы по осям X и Y (число пикселов на дюйм).
        /// </summary>
        /// <param name="Xdpi">Размерность пикселей по оси x.</param>
        /// <param name="Ydpi">Размерность пикселей по оси y.</param>
        [DispId(16), MethodImpl(MethodImplOptions.InternalCall)]
        void GetDPI(out int Xdpi, out int Ydpi);
        /// <summary>
        /// Метод устанавливает разрешение страницы по осям X и Y (число пикселей на дюйм).
        /// </summary>
        /// <param name="Xdpi">Размерность пикселей по оси x.</param>
        /// <param name="Ydpi">Размерность пикселей по оси y.</param>
        [DispId(17), MethodImpl(MethodImplOptions.InternalCall)]
        void SetDPI([In] int Xdpi, [In] int Ydpi);
        /// <summary>
        /// Метод конвертирует текущий формат страницы в другую пиксельную разрядность.
        /// </summary>
        /// <param name="nFormat">Формат страницы.</param>
        [DispId(22), MethodImpl(MethodImplOptions.InternalCall)]
        void ConvertToFormat([In] AXC_PageFormat nFormat);
        /// <summary>
        /// Этот метод разбивает страницу на три канала: красный, зелёный и синий.
        /// </summary>
        /// <param name="ppRpage">Страница с красной компонентой.</param>
        /// <param name="ppGpage">Страница с зелёной компонентой.</param>
        /// <param name="ppBpage">Страница с синей компонентой.</param>
        [DispId(24), MethodImpl(MethodImplOptions.InternalCall)]
        void SplitRGB([MarshalAs(UnmanagedType.Interface)] out AxPage ppRpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppGpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppBpage);
        /// <summary>
        /// Internal method used for cross-dll interaction.
        /// </summary>
        /// <param name="pXCPage"> </param>
        [DispId(25), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void _InitByXCPage([In] uint pXCPage);
        /// <summary>
        /// Метод SplitHLS разбивает изображение на отдельные каналы -  Hue(оттенок), Lightness(высветленность), and Saturation(насыщенность ).
        /// </summary>
        /// <param name="ppHpage">Страница с компонентой оттенка.</param>
        /// <param name="ppLpage">Страница с компонентой высветленности.</param>
        /// <param name="ppSpage">Страница с компонентой насыщенности.</param>
        [DispId(26), MethodImpl(MethodImplOptions.InternalCall)]
        void SplitHLS([MarshalAs(UnmanagedType.Interface)] out AxPage ppHpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppLpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppSpage);
        /// <summary>
        /// Метод SplitYUV разбивает изображение на отдельные каналы - Y, U и V.
        /// </summary>
        /// <param name="ppYpage">Страница с Y компонентой цвета.</param>
        /// <param name="ppUpage">Страница с U компонентой цвета.</param>
        /// <param name="ppVpage">Страница с V компонентой цвета.</param>
        [DispId(27), MethodImpl(MethodImplOptions.InternalCall)]
        void SplitYUV([MarshalAs(UnmanagedType.Interface)] out AxPage ppYpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppUpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppVpage);
        /// <summary>
        /// Метод SplitYIQ разбивает изображение на различные каналы: Y, I и Q.
        /// </summary>
        /// <param name="ppYpage">Страница с Y компонентой оттенка.</param>
        /// <param name="ppIpage">Страница с I компонентой оттенка.</param>
        /// <param name="ppQpage">Страница с Q компонентой оттенка.</param>
        [DispId(28), MethodImpl(MethodImplOptions.InternalCall)]
        void SplitYIQ([MarshalAs(UnmanagedType.Interface)] out AxPage ppYpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppIpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppQpage);
        /// <summary>
        /// Метод SplitXYZ разбивает изображение на компоненты X, Y и Z.
        /// </summary>
        /// <param name="ppXpage">Страница X в цветовом пространстве X, Y, Z.</param>
        /// <param name="ppYpage">Страница Y в цветовом пространстве X, Y, Z.</param>
        /// <param name="ppZpage">Страница Z в цветовом пространстве X, Y, Z.</param>
        [DispId(29), MethodImpl(MethodImplOptions.InternalCall)]
        void SplitXYZ([MarshalAs(UnmanagedType.Interface)] out AxPage ppXpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppYpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppZpage);
        /// <summary>
        /// Метод переставляет цветовые каналы.
        /// </summary>
        /// <param name="ChSwap">Переключает цветовой канал.</param>
        [DispId(30), MethodImpl(MethodImplOptions.InternalCall)]
        void SwapChannels([In] AXC_SwapChannels ChSwap);
        /// <summary>
        /// Метод управляет контрастом тоновых комбинаций в странице.
        /// </summary>
        /// <param name="R">Красный.</param>
        /// <param name="G">Зелёный.</param>
        /// <param name="B">Синий.</param>
        /// <param name="Left">Абсцисса левого верхнего угла прямоугольника в пикселах.</param>
        /// <param name="Top">Ордината левого верхнего угла прямоугольника в пикселах.</param>
        /// <param name="Right">Абсцисса правого нижнего угла прямоугольника в пикселах.</param>
        /// <param name="Bottom">Ордината правого нижнего угла прямоугольника в пикселах.</param>
        [DispId(31), MethodImpl(MethodImplOptions.InternalCall)]
        void Contrast([In] double R, [In] double G, [In] double B, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод управляет яркостью тоновых комбинаций в странице.
        /// </summary>
        /// <param name="R">Красный.</param>
        /// <param name="G">Зелёный.</param>
        /// <param name="B">Синий.</param>
        /// <param name="Left">Абсцисса левого верхнего угла прямоугольника в пикселах.</param>
        /// <param name="Top">Ордината левого верхнего угла прямоугольника в пикселах.</param>
        /// <param name="Right">Абсцисса правого нижнего угла прямоугольника в пикселах.</param>
        /// <param name="Bottom">Ордината правого нижнего угла прямоугольника в пикселах.</param>
        [DispId(32), MethodImpl(MethodImplOptions.InternalCall)]
        void Brightness([In] double R, [In] double G, [In] double B, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод управляет гамма корекцией тоновых комбинаций в странице.
        /// </summary>
        /// <param name="R">Красный.</param>
        /// <param name="G">Зелёный.</param>
        /// <param name="B">Синий.</param>
        /// <param name="Left">Абсцисса левого верхнего угла прямоугольника в пикселах.</param>
        /// <param name="Top">Ордината левого верхнего угла прямоугольника в пикселах.</param>
        /// <param name="Right">Абсцисса правого нижнего угла прямоугольника в пикселах.</param>
        /// <param name="Bottom">Ордината правого нижнего угла прямоугольника в пикселах.</param>
        [DispId(33), MethodImpl(MethodImplOptions.InternalCall)]
        void GammaCorrection([In] double R, [In] double G, [In] double B, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод фильтрует страницу стандартным матричным фильтром.
        /// </summary>
        /// <param name="Filter">Фильтр.</param>
        [DispId(34), MethodImpl(MethodImplOptions.InternalCall)]
        void StdMatrixfilter([In] AXC_StandartMatrixfilters Filter);
        /// <summary>
        /// Метод фильтрует изображение, создавая эффект мозаики.
        /// </summary>
        /// <param name="xAmount">Размер блока мозаики по ширине в пикселах.</param>
        /// <param name="yAmount">Размер блока мозаики по высоте в пикселах.</param>
        /// <param name="MosaicType">Применяемый метод мозаики.</param>
        [DispId(35), MethodImpl(MethodImplOptions.InternalCall)]
        void FilterMosaic([In] int xAmount, [In] int yAmount, [In] AXC_MosaicType MosaicType);
        /// <summary>
        /// Метод удаляет шум на странице для заданного диапазона.
        /// </summary>
        /// <param name="Left">Координаты левого верхнего угла определяемого блока в пикселах.</param>
        /// <param name="Top">Координаты левого верхнего угла определяемого блока в пикселах.</param>
        /// <param name="Right">Координаты правого нижнего угла определяемого блока в пикселах.</param>
        /// <param name="Bottom">Координаты правого нижнего угла определяемого блока в пикселах.</param>
        /// <param name="Level">Уровень яркости, контрольное значение.</param>
        /// <param name="NoiseType">Тип шума.</param>
        [DispId(36), MethodImpl(MethodImplOptions.InternalCall)]
        void FilterNoise([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int Level, [In] AXC_NoiseType NoiseType);
        /// <summary>
        /// Метод автоматически настраивает контраст для заданного диапазона.
        /// </summary>
        /// <param name="Left">Абсцисса левого верхнего угла прямоугольника в пикселах.</param>
        /// <param name="Top">Ордината левого верхнего угла прямоугольника в пикселах.</param>
        /// <param name="Right">Абсцисса правого нижнего угла прямоугольника в пикселах.</param>
        /// <param name="Bottom">Ордината правого нижнего угла прямоугольника в пикселах.</param>
        [DispId(37), MethodImpl(MethodImplOptions.InternalCall)]
        void AutoContrast([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод удаляет пыль и царапины на сканированной странице.
        /// </summary>
        /// <param name="Radius">Радиус очистки.</param>
        /// <param name="Thresh">Порог чистки.</param>
        /// <param name="Flags">Флаги.</param>
        [DispId(38), MethodImpl(MethodImplOptions.InternalCall)]
        void FilterDustScratch([In] int Radius, [In] int Thresh, [In] int Flags);
        /// <summary>
        /// Метод DESPECKLE используется для удаления из страницы импульсной помехи.
        /// </summary>
        /// <param name="Flags">Флаги каналов.</param>
        [DispId(39), MethodImpl(MethodImplOptions.InternalCall)]
        void FilterDespeckle([In] int Flags);
        /// <summary>
        /// Метод копирует параметры формата из другой страницы.
        /// </summary>
        /// <param name="pPageFrom">Страница источник.</param>
        [DispId(40), MethodImpl(MethodImplOptions.InternalCall)]
        void CopyFormatParamsFrom([In][MarshalAs(UnmanagedType.Interface)] AxPage pPageFrom);
        /// <summary>
        /// Internal method used for cross-dll interaction.
        /// </summary>
        /// <param name="pXCPage">Хэндл внутренней страницы.</param>
        [DispId(41), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void _InternalGetXCPage(out uint pXCPage);
        /// <summary>
        /// Метод выполняет медианную фильтрацию страницы.
        /// </summary>
        /// <param name="Radius">Радиус фильтра.</param>
        /// <param name="Flags">Флаг фильтра.</param>
        [DispId(45), MethodImpl(MethodImplOptions.InternalCall)]
        void FilterMedian([In] int Radius, [In] int Flags);
        /// <summary>
        /// Метод Deskew выравнивает наклон страницы.
        /// </summary>
        /// <param name="bkColor">Цвет фона.</param>
        /// <param name="RotateType">Метод поворота.</param>
        /// <param name="Flags">Флаги свободного поворота.</param>
        [DispId(46), MethodImpl(MethodImplOptions.InternalCall)]
        void Deskew([In, ComAliasName("stdole.OLE_COLOR")] uint bkColor, [In] AXC_FreeRotate RotateType, [In] AXC_ColorFlags Flags);
        /// <summary>
        /// Метод наклоняет изображение.
        /// </summary>
        /// <param name="angle">Угол наклона в градусах.</param>
        /// <param name="bVertical">Направление наклона (true - вертикальный наклон или false - горизонтальный).</param>
        /// <param name="bkColor">Цвет фона.</param>
        /// <param name="ShearType">Метод наклона.</param>
        /// <param name="ColorFlags">Флаги свободного наклона.</param>
        [DispId(47), MethodImpl(MethodImplOptions.InternalCall)]
        void Shear([In] double angle, [In] bool bVertical, [In, ComAliasName("stdole.OLE_COLOR")] uint bkColor, [In] AXC_Shear ShearType, [In] AXC_ColorFlags ColorFlags);
        /// <summary>
        /// Метод позволяет возвращать номер записи оттенка пикселя.
        /// </summary>
        /// <param name="X">Абсцисса пикселя.</param>
        /// <param name="Y">Ордината пикселя.</param>
        /// <returns>Значение PixelIndex, возвращаемый методом.</returns>
        [DispId(48), MethodImpl(MethodImplOptions.InternalCall)]
        int get_PixelIndex([In] int X, [In] int Y);
        /// <summary>
        /// Метод позволяет устанавливать номер записи оттенка пикселя.
        /// </summary>
        /// <param name="X">Абсцисса пикселя.</param>
        /// <param name="Y">Ордината пикселя.</param>
        /// <param name="pVal">Значение PixelIndex, устанавливаемый методом.</param>
        [DispId(48), MethodImpl(MethodImplOptions.InternalCall)]
        void set_PixelIndex([In] int X, [In] int Y, [In] int pVal);
        /// <summary>
        /// Метод позволяет возвращать значение цветового канала пикселя.
        /// </summary>
        /// <param name="X">Абсцисса пикселя.</param>
        /// <param name="Y">Ордината пикселя.</param>
        /// <param name="Chanel">Channel, может быть Red, Green или Blue.</param>
        /// <returns>Значение цветового канала, возвращаемое методом.</returns>
        [DispId(49), MethodImpl(MethodImplOptions.InternalCall)]
        int get_Channel([In] int X, [In] int Y, [In] AXC_Channel Chanel);
        /// <summary>
        /// Метод позволяет установить значение цветового канала пикселя.
        /// </summary>
        /// <param name="X">Абсцисса пикселя.</param>
        /// <param name="Y">Ордината пикселя.</param>
        /// <param name="Chanel">Channel, может быть Red, Green или Blue.</param>
        /// <param name="pVal">Значение цветового канала, устанавливаемое методом.</param>
        [DispId(49), MethodImpl(MethodImplOptions.InternalCall)]
        void set_Channel([In] int X, [In] int Y, [In] AXC_Channel Chanel, [In] int pVal);
        /// <summary>
        /// Метод позволяет определять цвет выбранного пикселя.
        /// </summary>
        /// <param name="X">Абсцисса пикселя.</param>
        /// <param name="Y">Ордината пикселя.</param>
        /// <param name="PixelColor">Цвет RGB.</param>
        [DispId(50), MethodImpl(MethodImplOptions.InternalCall)]
        void GetPixel([In] int X, [In] int Y, [ComAliasName("stdole.OLE_COLOR")] out uint PixelColor);
        /// <summary>
        /// Метод устанавливает цвет определённого пикселя.
        /// </summary>
        /// <param name="X">Абсцисса пикселя.</param>
        /// <param name="Y">Ордината пикселя.</param>
        /// <param name="PixelColor">Значение RGB, устанавливаемое методом.</param>
        /// <param name="Flags">Колориметрические флаги.</param>
        [DispId(51), MethodImpl(MethodImplOptions.InternalCall)]
        void SetPixel([In] int X, [In] int Y, [In, ComAliasName("stdole.OLE_COLOR")] uint PixelColor, [In] AXC_ColorFlags Flags);
        /// <summary>
        /// Метод предназначен для того, чтобы заменить заданный цвет другим цветом.
        /// </summary>
        /// <param name="From">Значение цвета RGB «от», который будет обработан методом.</param>
        /// <param name="To">Значение цвета RGB «к», который будет обработан методом.</param>
        /// <param name="ColrFlags">Колориметрические флаги определяющие преобразование.</param>
        /// <param name="Left">Координаты прямоугольника, в котором применяется обработка цвета в пикселах.</param>
        /// <param name="Top">Координаты прямоугольника, в котором применяется обработка цвета в пикселах.</param>
        /// <param name="Right">Координаты прямоугольника, в котором применяется обработка цвета в пикселах.</param>
        /// <param name="Bottom">Координаты прямоугольника, в котором применяется обработка цвета в пикселах.</param>
        [DispId(52), MethodImpl(MethodImplOptions.InternalCall)]
        void ReplaceColor([In, ComAliasName("stdole.OLE_COLOR")] uint From, [In, ComAliasName("stdole.OLE_COLOR")] uint To, [In] AXC_ColorFlags ColrFlags, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод создаёт контекст устройства для страницы в определённом прямоугольнике.
        /// </summary>
        /// <param name="BaseDC">Базовый контекст устройства.</param>
        /// <param name="pPageDC">Созданный контекст устройства страницы.</param>
        /// <param name="Left">Координаты прямоугольника, в котором создаётся  page DC.</param>
        /// <param name="Top">Координаты прямоугольника, в котором создаётся page DC.</param>
        /// <param name="Right">Координаты прямоугольника, в котором создаётся page DC.</param>
        /// <param name="Bottom">Координаты прямоугольника, в котором создаётся page DC.</param>
        [DispId(53), MethodImpl(MethodImplOptions.InternalCall)]
        void CreatePageDC([In, ComAliasName("stdole.OLE_HANDLE")] int BaseDC, [ComAliasName("stdole.OLE_HANDLE")] out int pPageDC, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод освобождает контекст устройства, созданный методом CreatePageDC.
        /// </summary>
        /// <param name="PageDC">PageDC, созданная для страницы методом CreatePageDC.</param>
        [DispId(54), MethodImpl(MethodImplOptions.InternalCall)]
        void ReleasePageDC([In, ComAliasName("stdole.OLE_HANDLE")] int PageDC);
        /// <summary>
        /// Метод возвращает элемент палитры страницы.
        /// </summary>
        /// <param name="ItemIndex">Индекс элемента палитры.</param>
        /// <returns>Значение палитры элемента RGB возвращается методом.</returns>
        [DispId(55), MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_PaletteItem([In] int ItemIndex);
        /// <summary>
        /// Метод устанавливает элемент палитры страницы.
        /// </summary>
        /// <param name="ItemIndex">Индекс элемента палитры.</param>
        /// <param name="pVal">Значение RGB которую устанавливает метод.</param>
        [DispId(55), MethodImpl(MethodImplOptions.InternalCall)]
        void set_PaletteItem([In] int ItemIndex, [In, ComAliasName("stdole.OLE_COLOR")] uint pVal);
        /// <summary>
        /// Метод перестраивает палитру страницы.
        /// </summary>
        [DispId(58), MethodImpl(MethodImplOptions.InternalCall)]
        void OptimizePalette();
        /// <summary>
        /// Метод позволяет регулировать цветовой баланс для заданного прямоугольника.
        /// </summary>
        /// <param name="R">Значения сдвига баланса красного цвета.</param>
        /// <param name="G">Значения сдвига баланса зелёного цвета.</param>
        /// <param name="B">Значения сдвига баланса синего цвета.</param>
        /// <param name="Left">Координаты прямоугольника, к которому применяется обработка баланса цвета в пикселах.</param>
        /// <param name="Top">Координаты прямоугольника, к которому применяется обработка баланса цвета в пикселах.</param>
        /// <param name="Right">Координаты прямоугольника, к которому применяется обработка баланса цвета в пикселах.</param>
        /// <param name="Bottom">Координаты прямоугольника, к которому применяется обработка баланса цвета в пикселах.</param>
        [DispId(59), MethodImpl(MethodImplOptions.InternalCall)]
        void ColorBalance([In] int R, [In] int G, [In] int B, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод регулирует цвета в категориях: Hue (оттенок), Lightness (высветленность), Saturation (насыщенность).
        /// </summary>
        /// <param name="H">Изменение цветового тона.</param>
        /// <param name="L">Изменение яркости.</param>
        /// <param name="S">Изменение насыщенности.</param>
        /// <param name="Left">Координаты прямоугольника, к которому применяется обработка цвета.</param>
        /// <param name="Top">Координаты прямоугольника, к которому применяется обработка цвета.</param>
        /// <param name="Right">Координаты прямоугольника, к которому применяется обработка цвета.</param>
        /// <param name="Bottom">Координаты прямоугольника, к которому применяется обработка цвета.</param>
        [DispId(60), MethodImpl(MethodImplOptions.InternalCall)]
        void AdjustHLS([In] double H, [In] double L, [In] double S, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Internal method used for cross-dll interaction.
        /// </summary>
        [DispId(61), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void _Internal_ViewIsDestroying();
        /// <summary>
        /// Метод выполняет копирование или вырезание части страницы в буфер обмена.
        /// </summary>
        /// <param name="ImType">Определяет, является ли операция копированием или вырезанием.</param>
        /// <param name="Left">Координаты точек вырезаемого прямоугольника.</param>
        /// <param name="Top">Координаты точек вырезаемого прямоугольника.</param>
        /// <param name="Right">Координаты точек вырезаемого прямоугольника.</param>
        /// <param name="Bottom">Координаты точек вырезаемого прямоугольника.</param>
        [DispId(62), MethodImpl(MethodImplOptions.InternalCall)]
        void CopyToClipboard(AXC_CopyClipboard ImType, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод очищает параметры формата страницы.
        /// </summary>
        [DispId(63), MethodImpl(MethodImplOptions.InternalCall)]
        void ClearFormatParams();
        /// <summary>
        /// Метод очищает параметр формата страницы.
        /// </summary>
        /// <param name="ParamID">Идентификатор параметра.</param>
        [DispId(64), MethodImpl(MethodImplOptions.InternalCall)]
        void ClearFormatParameterValue([In] int ParamID);
        /// <summary>
        /// Метод позволяет заполнить значения параметра формата по умолчанию.
        /// </summary>
        /// <param name="ParamID">Идентификатор параметра.</param>
        [DispId(65), MethodImpl(MethodImplOptions.InternalCall)]
        void FillDefaultFormatParams([In] int ParamID);
        /// <summary>
        /// Метод возвращает значение параметра формата страницы типа long.
        /// </summary>
        /// <param name="ParamID">Идентификатор параметра.</param>
        /// <returns>Значение параметра.</returns>
        [DispId(66), MethodImpl(MethodImplOptions.InternalCall)]
        int get_FormatLongParameter([In] int ParamID);
        /// <summary>
        /// Метод устанавливает значение параметра формата страницы типа long.
        /// </summary>
        /// <param name="ParamID">Идентификатор параметра.</param>
        /// <param name="pVal">Значение параметра.</param>
        [DispId(66), MethodImpl(MethodImplOptions.InternalCall)]
        void set_FormatLongParameter([In] int ParamID, [In] int pVal);
        /// <summary>
        /// Метод возвращает значение параметра формата страницы типа double.
        /// </summary>
        /// <param name="ParamID">Идентификатор параметра.</param>
        /// <returns>Значение параметра.</returns>
        [DispId(67), MethodImpl(MethodImplOptions.InternalCall)]
        double get_FormatDoubleParameter([In] int ParamID);
        /// <summary>
        /// Метод устанавливает значение параметра формата страницы типа double.
        /// </summary>
        /// <param name="ParamID">Идентификатор параметра.</param>
        /// <param name="pVal">Значение параметра.</param>
        [DispId(67), MethodImpl(MethodImplOptions.InternalCall)]
        void set_FormatDoubleParameter([In] int ParamID, [In] double pVal);
        /// <summary>
        /// Метод возвращает значение строкового параметра формата страницы.
        /// </summary>
        /// <param name="ParamID">Идентификатор параметра.</param>
        /// <returns>Значение параметра.</returns>
        [DispId(68), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_FormatStringParameter([In] int ParamID);
        /// <summary>
        /// Метод устанавливает значение строкового параметра формата страницы.
        /// </summary>
        /// <param name="ParamID">Идентификатор параметра.</param>
        /// <param name="pVal">Устанавливаемое значение параметра.</param>
        [DispId(68), MethodImpl(MethodImplOptions.InternalCall)]
        void set_FormatStringParameter([In] int ParamID, [In, MarshalAs(UnmanagedType.BStr)] string pVal);
        /// <summary>
        /// Place copies a rectangle from SrcPage onto this page, with sx and sy giving the start
        /// point in the source. This interface is a ComImport declaration, so the runtime binds
        /// each method to a vtable slot by its position in this list, not by its name or DispId.
        /// Moving, adding or removing a member here shifts every later slot, and calls then reach
        /// the wrong native method with no compile-time error. The DispId values only matter for
        /// late-bound IDispatch calls, and the gaps between them do not free up any vtable slots.
        /// </summary>
        [DispId(69), MethodImpl(MethodImplOptions.InternalCall)]
        void Place([In][MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int sx, [In] int sy, [In] AXC_ColorFlags ColorFlags);
        /// <summary>
        /// AlphaPlace has the same shape as Place, with an extra Alpha level placed just before
        /// ColorFlags. Left, Top, Right, Bottom, sx, sy and Alpha are all plain ints, so a caller
        /// who passes them in the wrong order still compiles and the mistake only shows in the
        /// output. The parameter types and their order must stay exactly as the native method
        /// expects, because marshalling follows this signature and does not check it.
        /// </summary>
        [DispId(70), MethodImpl(MethodImplOptions.InternalCall)]
        void AlphaPlace([In][MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int sx, [In] int sy, [In] int Alpha, [In] AXC_ColorFlags ColorFlags);
        /// <summary>
        /// Tile repeats the source rectangle SrcLeft..SrcBottom of SrcPage across the destination
        /// rectangle DestLeft..DestBottom of this page. The two rectangles are passed separately,
        /// so the source block and the filled area need not match in size. OriginX and OriginY are
        /// separate ints from both rectangles and sit just before ColorFlags; keep that position
        /// when calling.
        /// </summary>
        [DispId(71), MethodImpl(MethodImplOptions.InternalCall)]
        void Tile([In][MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] int SrcLeft, [In] int SrcTop, [In] int SrcRight, [In] int SrcBottom, [In] int OriginX, [In] int OriginY, [In] AXC_ColorFlags ColorFlags);
        /// <summary>
        /// AlphaTile takes the same parameters as Tile plus Alpha, which comes after OriginY and
        /// before ColorFlags. Thirteen adjacent int-like arguments make a positional slip easy, and
        /// nothing in the signature can catch it.
        /// </summary>
        [DispId(72), MethodImpl(MethodImplOptions.InternalCall)]
        void AlphaTile([In][MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] int SrcLeft, [In] int SrcTop, [In] int SrcRight, [In] int SrcBottom, [In] int OriginX, [In] int OriginY, [In] int Alpha, [In] AXC_ColorFlags ColorFlags);
        /// <summary>
        /// Метод очищает страницу.
        /// </summary>
        [DispId(73), MethodImpl(MethodImplOptions.InternalCall)]
        void Empty();
        /// <summary>
        /// Blend takes its source page first, followed by the destination rectangle and the source
        /// start point sx, sy. Unlike Place and Tile, its last argument is a raw int Flags and not
        /// AXC_ColorFlags, so enum values from those calls do not convert here without an explicit
        /// cast. The choice between the two parameter types is part of the native signature and
        /// must not be unified.
        /// </summary>
        [DispId(75), MethodImpl(MethodImplOptions.InternalCall)]
        void Blend([In][MarshalAs(UnmanagedType.Interface)] AxPage pAxPage, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int sx, [In] int sy, [In] AXC_BlendMode BlendMode, [In] int Flags);
        /// <summary>
        /// Метод заполняет определённый прямоугольник точками определённого цвета.
        /// </summary>
        /// <param name="FillColor">Цвет заполнения.</param>
        /// <param name="Left">Координаты прямоугольника.</param>
        /// <param name="Top">Координаты прямоугольника.</param>
        /// <param name="Right">Координаты прямоугольника.</param>
        /// <param name="Bottom">Координаты прямоугольника.</param>
        /// <param name="ColorFlags">Формат колориметрического преобразования.</param>
        [DispId(76), MethodImpl(MethodImplOptions.InternalCall)]
        void Fill([In, ComAliasName("stdole.OLE_COLOR")] uint FillColor, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] AXC_ColorFlags ColorFlags);
        /// <summary>
        /// Метод заполняет цветовой канал на определённой области страницы.
        /// </summary>
        /// <param name="Channel">Цветовой канал: red, green, or blue.</param>
        /// <param name="Level">Значение цветового оттенка.</param>
        /// <param name="Left">Координаты прямоугольника.</param>
        /// <param name="Top">Координаты прямоугольника.</param>
        /// <param name="Right">Координаты прямоугольника.</param>
        /// <param name="Bottom">Координаты прямоугольника.</param>
        [DispId(77), MethodImpl(MethodImplOptions.InternalCall)]
        void FillChannel([In] AXC_Channel Channel, [In] int Level, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Этот метод инвертирует определённый канал цвета в заданном прямоугольнике.
        /// </summary>
        /// <param name="Channel">Цветовой канал: red (красный), green (зеленый), or blue (синий).</param>
        /// <param name="Left">Координаты прямоугольника.</param>
        /// <param name="Top">Координаты прямоугольника.</param>
        /// <param name="Right">Координаты прямоугольника.</param>
        /// <param name="Bottom">Координаты прямоугольника.</param>
        [DispId(78), MethodImpl(MethodImplOptions.InternalCall)]
        void InvertChannel([In] AXC_Channel Channel, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод создаёт клон (копию) страницы.
        /// </summary>
        /// <param name="ppClonedPage">Созданная страница.</param>
        /// <param name="Left">Координаты прямоугольника, из которого создаётся копия страницы.</param>
        /// <param name="Top">Координаты прямоугольника, из которого создаётся копия страницы.</param>
        /// <param name="Right">Координаты прямоугольника, из которого создаётся копия страницы.</param>
        /// <param name="Bottom">Координаты прямоугольника, из которого создаётся копия страницы.</param>
        [DispId(79), MethodImpl(MethodImplOptions.InternalCall)]
        void Clone([MarshalAs(UnmanagedType.Interface)] out AxPage ppClonedPage, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод копирует цветовой канал из другой страницы.
        /// </summary>
        /// <param name="DestChannel">Целевой канал цвета;.</param>
        /// <param name="FromPage">Исходная страница.</param>
        /// <param name="SrcChannel">Исходный канал цвета.</param>
        /// <param name="Left">Координаты прямоугольника.</param>
        /// <param name="Top">Координаты прямоугольника.</param>
        /// <param name="Right">Координаты прямоугольника.</param>
        /// <param name="Bottom">Координаты прямоугольника.</param>
        /// <param name="SrcX">Координаты точки, с которой начинается копирование.</param>
        /// <param name="SrcY">Координаты точки, с которой начинается копирование.</param>
        [DispId(80), MethodImpl(MethodImplOptions.InternalCall)]
        void CopyChannel([In] AXC_Channel DestChannel, [In, MarshalAs(UnmanagedType.Interface)] AxPage FromPage, AXC_Channel SrcChannel, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int SrcX, [In] int SrcY);
        /// <summary>
        /// Метод копирует канал из определённой страницы в альфа-канал.
        /// </summary>
        /// <param name="pFromPage">Исходная страница.</param>
        /// <param name="Channel">Цветовой канал исходной страницы.</param>
        /// <param name="Left">Координаты прямоугольника на странице.</param>
        /// <param name="Top">Координаты прямоугольника на странице.</param>
        /// <param name="Right">Координаты прямоугольника на странице.</param>
        /// <param name="Bottom">Координаты прямоугольника на странице.</param>
        /// <param name="sx">Координаты точки отсчета копирования.</param>
        /// <param name="sy">Координаты точки отсчета копирования.</param>
        [DispId(81), MethodImpl(MethodImplOptions.InternalCall)]
        void AlphaCopy([In, MarshalAs(UnmanagedType.Interface)] AxPage pFromPage, [In] AXC_Channel Channel, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int sx, [In] int sy);
        /// <summary>
        /// Инвертирует альфа-канал в определённом прямоугольнике.
        /// </summary>
        /// <param name="Left">Координаты определённого прямоугольника.</param>
        /// <param name="Top">Координаты определённого прямоугольника.</param>
        /// <param name="Right">Координаты определённого прямоугольника.</param>
        /// <param name="Bottom">Координаты определённого прямоугольника.</param>
        [DispId(82), MethodImpl(MethodImplOptions.InternalCall)]
        void AlphaInvert([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод удаляет альфа-канал страницы.
        /// </summary>
        [DispId(83), MethodImpl(MethodImplOptions.InternalCall)]
        void AlphaStrip();
        /// <summary>
        /// Метод заполняет заданный прямоугольник определённым уровнем альфа-канала.
        /// </summary>
        /// <param name="Level">Уровень значения альфа-канала.</param>
        /// <param name="Left">Координаты определённого прямоугольника.</param>
        /// <param name="Top">Координаты определённого прямоугольника.</param>
        /// <param name="Right">Координаты определённого прямоугольника.</param>
        /// <param name="Bottom">Координаты определённого прямоугольника.</param>
        [DispId(84), MethodImpl(MethodImplOptions.InternalCall)]
        void AlphaFill([In] int Level, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод возвращает значение альфа-канала определённого пикселя.
        /// </summary>
        /// <param name="X">Координата пикселя.</param>
        /// <param name="Y">Координата пикселя.</param>
        /// <returns>Возвращает значение  альфа-канала.</returns>
        [DispId(85), MethodImpl(MethodImplOptions.InternalCall)]
        int get_Alpha([In] int X, [In] int Y);
        /// <summary>
        /// Метод устанавливает значение альфа-канала в заданной координате.
        /// </summary>
        /// <param name="X">Координата пикселя.</param>
        /// <param name="Y">Координата пикселя.</param>
        /// <param name="pVal">Устанавливаемое значение канала Альфа.</param>
        [DispId(85), MethodImpl(MethodImplOptions.InternalCall)]
        void set_Alpha([In] int X, [In] int Y, [In] int pVal);
        /// <summary>
        /// Метод задаёт параметры перемещения страницы из памяти на диск.
        /// </summary>
        /// <param name="SwapPath">Директория, в которую страница будет перемещаться.</param>
        /// <param name="MaxBlockSize">Максимальный размер блока.</param>
        /// <param name="AutoSwapSize">Размер страницы для автоматического перемещения на диск.</param>
        /// <param name="SwapMode">Режим перемещения.</param>
        [DispId(86), MethodImpl(MethodImplOptions.InternalCall)]
        void SetSwapParams([In, MarshalAs(UnmanagedType.BStr)] string SwapPath, [In] int MaxBlockSize, [In] int AutoSwapSize, [In] AXC_PageSwappingMode SwapMode);
        /// <summary>
        /// Метод перемещает страницу из оперативной памяти на диск.
        /// </summary>
        /// <param name="FroceMove">Принудительное перемещение.</param>
        [DispId(87), MethodImpl(MethodImplOptions.InternalCall)]
        void SwapToDisk([In] bool FroceMove);
        /// <summary>
        /// UnSwapToMemory is the counterpart of SwapToDisk and brings a swapped page back into
        /// memory. It takes no arguments, so the swap settings it works with are the ones already
        /// given to SetSwapParams. Its slot immediately follows SwapToDisk in this declaration;
        /// keep that position for the reason given at Place.
        /// </summary>
        [DispId(88), MethodImpl(MethodImplOptions.InternalCall)]
        void UnSwapToMemory();
        /// <summary>
        /// Метод создаёт гистограммы красного, зелёного, синего и серого каналов в определённом прямоугольнике на странице.
        /// </summary>
        /// <param name="Red">Гистограмма с красной компонентой (возвращается массив счетчика).</param>
        /// <param name="Green">Гистограмма с зелёной компонентой (возвращается массив счетчика).</param>
        /// <param name="Blue">Гистограмма с синей компонентой (возвращается массив счетчика).</param>
        /// <param name="Gray">Гистограмма с серой компонентой (возвращается массив счетчика).</param>
        /// <param name="Left">Координаты прямоугольника, в котором создаётся гистограмма.</param>
        /// <param name="Top">Координаты прямоугольника, в котором создаётся гистограмма.</param>
        /// <param name="Right">Координаты прямоугольника, в котором создаётся гистограмма.</param>
        /// <param name="Bottom">Координаты прямоугольника, в котором создаётся гистограмма.</param>
        [DispId(89), MethodImpl(MethodImplOptions.InternalCall)]
        void Histogramm([MarshalAs(UnmanagedType.Struct)] out object Red, [MarshalAs(UnmanagedType.Struct)] out object Green, [MarshalAs(UnmanagedType.Struct)] out object Blue, [MarshalAs(UnmanagedType.Struct)] out object Gray, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод возвращает битмап с заданного региона на странице.
        /// </summary>
        /// <param name="Left">Координаты прямоугольника, из которого получается битмап.</param>
        /// <param name="Top">Координаты прямоугольника, из которого получается битмап.</param>
        /// <param name="Right">Координаты прямоугольника, из которого получается битмап.</param>
        /// <param name="Bottom">Координаты прямоугольника, из которого получается битмап.</param>
        /// <param name="hDC">Контекст устройства.</param>
        /// <param name="Flags">Флаги.</param>
        /// <returns>Дескриптор битмапа.</returns>
        [DispId(90), MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("stdole.OLE_HANDLE")]
        int get_HBitmap([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int Flags);
        /// <summary>
        /// Метод возвращает DIB section с заданного региона на странице.
        /// </summary>
        /// <param name="Left">Координаты прямоугольника, из которого получается битмап.</param>
        /// <param name="Top">Координаты прямоугольника, из которого получается битмап.</param>
        /// <param name="Right">Координаты прямоугольника, из которого получается битмап.</param>
        /// <param name="Bottom">Координаты прямоугольника, из которого получается битмап.</param>
        /// <param name="hDC">Контекст устройства.</param>
        /// <param name="hSection">Дескриптор Section памяти.</param>
        /// <param name="Offset">Смещение памяти (в байтах), где начинается DIB section.</param>
        /// <param name="Flags">Флаги.</param>
        /// <returns>Дескриптор битмапа.</returns>
        [DispId(91), MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("stdole.OLE_HANDLE")]
        int get_DibSection([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In, ComAliasName("stdole.OLE_HANDLE")] int hSection, [In] int Offset, [In] int Flags);
        /// <summary>
        /// Метод Correction регулирует яркость, контраст и гамму в заданном прямоугольнике страницы.
        /// </summary>
        /// <param name="R_Brightness">Яркость красного.</param>
        /// <param name="G_Brightness">Яркость зелёного.</param>
        /// <param name="B_Brightness">Яркость синего.</param>
        /// <param name="R_Contrast">Контраст красного.</param>
        /// <param name="G_Contrast">Контраст зелёного.</param>
        /// <param name="B_Contrast">Контраст синего.</param>
        /// <param name="R_Gamma">Гамма красного.</param>
        /// <param name="G_Gamma">Гамма зелёного.</param>
        /// <param name="B_Gamma">Гамма синего.</param>
        /// <param name="Left">Абсцисса левого верхнего угла выбранного прямоугольника.</param>
        /// <param name="Top">Ордината левого верхнего угла выбранного прямоугольника.</param>
        /// <param name="Right">Абсцисса правого нижнего угла выбранного прямоугольника.</param>
        /// <param name="Bottom">Ордината правого нижнего угла выбранного прямоугольника.</param>
        [DispId(92), MethodImpl(MethodImplOptions.InternalCall)]
        void Correction([In] double R_Brightness, [In] double G_Brightness, [In] double B_Brightness, [In] double R_Contrast, [In] double G_Contrast, [In] double B_Contrast, [In] double R_Gamma, [In] double G_Gamma, [In] double B_Gamma, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Метод выполняет растровую операцию.
        /// </summary>
        /// <param name="Left">Координаты прямоугольника.</param>
        /// <param name="Top">Координаты прямоугольника.</param>
        /// <param name="Right">Координаты прямоугольника.</param>
        /// <param name="Bottom">Координаты прямоугольника.</param>
        /// <param name="pSource">Страница источник.</param>
        /// <param name="SrcX">Координаты начала источника.</param>
        /// <param name="SrcY">Координаты начала источника.</param>
        /// <param name="SrcColor">Цвет источника.</param>
        /// <param name="pPattern">Страница шаблона.</param>
        /// <param name="PatX">Координаты начала шаблона.</param>
        /// <param name="PatY">Координаты начала шаблона.</param>
        /// <param name="PatColor">Цвет шаблона.</param>
        /// <param name="RopCode">Код растровой операции.</param>
        /// <param name="Flags">Флаги.</param>
        [DispId(93), MethodImpl(MethodImplOptions.InternalCall)]
        void Rop3([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In, MarshalAs(UnmanagedType.Interface)] AxPage pSource, [In] int SrcX, [In] int SrcY, [In, ComAliasName("stdole.OLE_COLOR")] uint SrcColor, [In, MarshalAs(UnmanagedType.Interface)] AxPage pPattern, [In] int PatX, [In] int PatY, [In, ComAliasName("stdole.OLE_COLOR")] uint PatColor, [In] int RopCode, [In] int Flags);
        /// <summary>
        /// Метод масштабирует область исходной страницы в область этой страницы.
        /// </summary>
        /// <param name="SrcPage">Страница источник.</param>
        /// <param name="SrcLeft">Координаты области на странице источнике.</param>
        /// <param name="SrcTop">Координаты области на странице источнике.</param>
        /// <param name="SrcRight">Координаты области на странице источнике.</param>
        /// <param name="SrcBottom">Координаты области на странице источнике.</param>
        /// <param name="DestLeft">Координаты области на странице преемнике.</param>
        /// <param name="DestTop">Координаты области на странице преемнике.</param>
        /// <param name="DestRight">Координаты области на странице преемнике.</param>
        /// <param name="DestBottom">Координаты области на странице преемнике.</param>
        /// <param name="ScaleMethod">Метод скалирования.</param>
        [DispId(94), MethodImpl(MethodImplOptions.InternalCall)]
        void ScaleFrom([In, MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int SrcLeft, [In] int SrcTop, [In] int SrcRight, [In] int SrcBottom, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] en_AXC_ScaleMethod ScaleMethod);
        /// <summary>
        /// Метод масштабирует область исходной страницы, заданную в долях, в область этой страницы.
        /// </summary>
        /// <param name="SrcPage">Страница источник.</param>
        /// <param name="SrcLeft">Координаты области на странице источнике.</param>
        /// <param name="SrcTop">Координаты области на странице источнике.</param>
        /// <param name="SrcRight">Координаты области на странице источнике.</param>
        /// <param name="SrcBottom">Координаты области на странице источнике.</param>
        /// <param name="DestLeft">Координаты области на странице преемнике.</param>
        /// <param name="DestTop">Координаты области на странице преемнике.</param>
        /// <param name="DestRight">Координаты области на странице преемнике.</param>
        /// <param name="DestBottom">Координаты области на странице преемнике.</param>
        /// <param name="ScaleMethod">Метод скалирования.</param>
        [DispId(95), MethodImpl(MethodImplOptions.InternalCall)]
        void ScaleFromProp([In, MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] double SrcLeft, [In] double SrcTop, [In] double SrcRight, [In] double SrcBottom, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] en_AXC_ScaleMethod ScaleMethod);
        /// <summary>
        /// Метод блокирует блок страницы в памяти для прямого доступа к данным.
        /// </summary>
        /// <param name="Left">Прямоугольник координаты.</param>
        /// <param name="Top">Прямоугольник координаты.</param>
        /// <param name="Right">Прямоугольник координаты.</param>
        /// <param name="Bottom">Прямоугольник координаты.</param>
        /// <param name="Flags">Флаги блокировки.</param>
        /// <param name="Width">Ширина блока.</param>
        /// <param name="Height">Высота блока.</param>
        /// <param name="Stride">Ширина строки блока в байтах.</param>
        /// <param name="pData">Указатель.</param>
        /// <param name="Reserved">Резерв.</param>
        /// <param name="DontChange">Признак того, что данные не будут изменены.</param>
        [DispId(96), MethodImpl(MethodImplOptions.InternalCall)]
        void LockPageBlock([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] AXC_PageBlockLockFlags Flags, [In, Out] ref int Width, [In, Out] ref int Height, [In, Out] ref int Stride, [MarshalAs(UnmanagedType.Struct), In, Out] ref object pData, [In, Out] ref int Reserved, [In, Out] ref int DontChange);
        /// <summary>
        /// Метод разблокирует блок страницы, заблокированный методом LockPageBlock.
        /// </summary>
        /// <param name="Width">Ширина блока.</param>
        /// <param name="Height">Высота блока.</param>
        /// <param name="Stride">Ширина строки блока.</param>
        /// <param name="pData">Указатель, полученный из LockPageBlock.</param>
        /// <param name="Reserved">Резерв.</param>
        /// <param name="DontChange">Признак того, что данные не изменялись.</param>
        [DispId(97), MethodImpl(MethodImplOptions.InternalCall)]
        void UnlockPageBlock([In, Out] ref int Width, [In, Out] ref int Height, [In, Out] ref int Stride, [MarshalAs(UnmanagedType.Struct), In, Out] ref object pData, [In, Out] ref int Reserved, [In] ref int DontChange);
        /// <summary>
        /// Метод фильтрует страницу с помощью квадратной матрицы коэффициентов.
        /// </summary>
        /// <param name="Dimention">Размерность квадратной матрицы.</param>
        /// <param name="Divisor">Делитель.</param>
        /// <param name="BaseOffset">Смещение значения.</param>
        /// <param name="Coefficients">Матрица коэффициентов.</param>
        /// <param name="Flags">Флаги.</param>
        [DispId(98), MethodImpl(MethodImplOptions.InternalCall)]
        void FilterMatrix([In] int Dimention, [In] int Divisor, [In] int BaseOffset, [In, MarshalAs(UnmanagedType.Struct)] object Coefficients, [In] int Flags);
        /// <summary>
        /// Метод фильтрует страницу, используя таблицы значений.
        /// </summary>
        /// <param name="Left">Координаты прямоугольника.</param>
        /// <param name="Top">Координаты прямоугольника.</param>
        /// <param name="Right">Координаты прямоугольника.</param>
        /// <param name="Bottom">Координаты прямоугольника.</param>
        /// <param name="B_Table">Таблица значений для Blue.</param>
        /// <param name="G_Table">Таблица значений для Green.</param>
        /// <param name="R_Table">Таблица значений для Red.</param>
        [DispId(99), MethodImpl(MethodImplOptions.InternalCall)]
        void FilterTable([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In, MarshalAs(UnmanagedType.Struct)] object B_Table, [In, MarshalAs(UnmanagedType.Struct)] object G_Table, [In, MarshalAs(UnmanagedType.Struct)] object R_Table);
        /// <summary>
        /// Метод печатает страницу в указанный контекст устройства.
        /// </summary>
        /// <param name="hDC">Контекст устройства (HDC), куда печатать.</param>
        /// <param name="DestLeft">Координаты прямоугольника.</param>
        /// <param name="DestTop">Координаты прямоугольника.</param>
        /// <param name="DestRight">Координаты прямоугольника.</param>
        /// <param name="DestBottom">Координаты прямоугольника.</param>
        /// <param name="SrcLeft">Координаты прямоугольника.</param>
        /// <param name="SrcTop">Координаты прямоугольника.</param>
        /// <param name="SrcRight">Координаты прямоугольника.</param>
        /// <param name="SrcBottom">Координаты прямоугольника.</param>
        /// <param name="Flags">Флаги.</param>
        [DispId(101), MethodImpl(MethodImplOptions.InternalCall)]
        void Print([In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] int SrcLeft, [In] int SrcTop, [In] int SrcRight, [In] int SrcBottom, [In] int Flags);
        /// <summary>
        /// Метод уменьшает число цветов страницы.
        /// </summary>
        /// <param name="ColorsCount">Размер палитры.</param>
        /// <param name="FixedPalette">Массив цветов палитры.</param>
        /// <param name="dither">Метод.</param>
        [DispId(102), MethodImpl(MethodImplOptions.InternalCall)]
        void ReduceColors([In] int ColorsCount, [In, MarshalAs(UnmanagedType.Struct)] object FixedPalette, [In] en_AXC_DitherMethod dither);
        /// <summary>
        /// Метод уничтожает page object
        /// </summary>
        [DispId(103), MethodImpl(MethodImplOptions.InternalCall)]
        void Destroy();
        /// <summary>
        /// Метод получает дескриптор расширенного метафайла.
        /// </summary>
        /// <param name="meta">Получаемый дескриптор.</param>
        /// <param name="bClone">Создаёт копию страницы перед преобразованием в метафайл.</param>
        [DispId(104), MethodImpl(MethodImplOptions.InternalCall)]
        void GetEnhMetafile([ComAliasName("stdole.OLE_HANDLE")] out int meta, [In] int bClone);
        /// <summary>
        /// Метод находит прямоугольник обрезки для определённого цвета и возвращает координаты.
        /// </summary>
        /// <param name="Left">Координаты прямоугольника обрезки.</param>
        /// <param name="Top">Координаты прямоугольника обрезки.</param>
        /// <param name="Right">Координаты прямоугольника обрезки.</param>
        /// <param name="Bottom">Координаты прямоугольника обрезки.</param>
        /// <param name="color">Цвет.</param>
        /// <param name="dwFlags">Параметры поиска.</param>
        [DispId(105), MethodImpl(MethodImplOptions.InternalCall)]
        void FindCropBox(out int Left, out int Top, out int Right, out int Bottom, [In, ComAliasName("stdole.OLE_COLOR")] uint color, [In] int dwFlags);
        /// <summary>
        /// Метод рисует область страницы в указанный контекст устройства.
        /// </summary>
        /// <param name="hDC">Контекст устройства.</param>
        /// <param name="dstLeft">Координаты области назначения.</param>
        /// <param name="dstTop">Координаты области назначения.</param>
        /// <param name="dstRight">Координаты области назначения.</param>
        /// <param name="dstBottom">Координаты области назначения.</param>
        /// <param name="SrcLeft">Координаты области страницы источника.</param>
        /// <param name="SrcTop">Координаты области страницы источника.</param>
        /// <param name="SrcRight">Координаты области страницы источника.</param>
        /// <param name="SrcBottom">Координаты области страницы источника.</param>
        /// <param name="Flags">Флаги режима рисования.</param>
        /// <param name="smethod">Метод cкалирования.</param>
        [DispId(106), MethodImpl(MethodImplOptions.InternalCall)]
        void DrawF([In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int dstLeft, [In] int dstTop, [In] int dstRight, [In] int dstBottom, [In] double SrcLeft, [In] double SrcTop, [In] double SrcRight, [In] double SrcBottom, [In] int Flags, [In] en_AXC_ScaleMethod smethod);
        #endregion

        #region Properties

        [DispId(2)]
        int Width { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(3)]
        int Height { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(14)]
        AXC_PageFormat Format { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Code of the last failed call: severity (bit 31) | facility (bits 16-24) | code (bits 0-15).
        /// </summary>
        [DispId(18)]
        int LastError { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(19)]
        string PageName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(20)]
        object Palette { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(21)]
        int PaletteSize { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(23)]
        bool IsGrayscale { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(42), MethodImpl(MethodImplOptions.InternalCall)]
        int CountColors([In] int Flags);
        #endregion
    }
}

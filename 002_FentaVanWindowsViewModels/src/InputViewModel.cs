/*
 * Models a labelled input as a header plus content, with a generic subclass that retypes both
 * through casts over the untyped base fields. Both static Create methods check the two factory
 * delegates, then build the generic model. The header factory is called before the content
 * factory.
 */
using System;
using System.ComponentModel;

using FentaVan.Extensions;

namespace FentaVan.Windows.ViewModels;

public class InputViewModel:AbstractControlViewModel,IContentViewModel{
    private object? m_content;
    private object? m_header;

    public object? Content{
        get=>this.m_content;
        set{
            if(!object.Equals(this.m_content,value)){
                this.m_content=value;
                firePropertyChangedEvent(InputViewModel.m_contentArgs);
            }
        }
    }

    public object? Header{
        get=>this.m_header;
        set{
            if(!object.Equals(this.m_header,value)){
                this.m_header=value;
                firePropertyChangedEvent(InputViewModel.m_headerArgs);
            }
        }
    }

    /// <summary>
    /// Lets callers infer both type arguments from the factories; for example, Create(() =&gt;
    /// "Name", () =&gt; 0) yields InputViewModel&lt;string,int&gt; with Header "Name" and Content
    /// 0.
    /// </summary>
    public static InputViewModel<HeaderType,ContentType> Create<HeaderType,ContentType>(Func<HeaderType> headerCreator,Func<ContentType> contentCreator){
        GuardExtensions.ThrowIfNull(() => headerCreator);
        GuardExtensions.ThrowIfNull(() => contentCreator);
        return new InputViewModel<HeaderType,ContentType>{
            Header=headerCreator(),
            Content=contentCreator()
        };
    }

    private static readonly PropertyChangedEventArgs m_contentArgs=EventExtensions.CreatePropertyChangedArgs<InputViewModel>(o => o.Content);
    private static readonly PropertyChangedEventArgs m_headerArgs=EventExtensions.CreatePropertyChangedArgs<InputViewModel>(o => o.Header);
}

public class InputViewModel<HeaderType,ContentType>:InputViewModel,IContentViewModel<ContentType>{
    public InputViewModel(){
        // Seeds the base fields with the type defaults so the getters' casts work before any
        // assignment; for int content the stored null becomes a boxed 0, which unboxes instead of
        // throwing.
        this.Header=default!;
        this.Content=default!;
    }

    public new ContentType Content{
        get=>(ContentType)base.Content!;
        set=>base.Content=value;
    }

    public new HeaderType Header{
        get=>(HeaderType)base.Header!;
        set=>base.Header=value;
    }

    public static InputViewModel<HeaderType,ContentType> Create(Func<HeaderType> headerCreator,Func<ContentType> contentCreator){
        GuardExtensions.ThrowIfNull(() => headerCreator);
        GuardExtensions.ThrowIfNull(() => contentCreator);
        return new InputViewModel<HeaderType,ContentType>{
            Header=headerCreator(),
            Content=contentCreator()
        };
    }
}
